namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	using System.Xml;
	using System.Collections;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
	/// <summary>
	/// C# class RefillResponseDispensedMedicationType, represents complex type {http://www.surescripts.com/messaging}RefillResponseDispensedMedicationType
	/// </summary>
	internal class RefillResponseDispensedMedicationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
		
		/// <summary>
		/// XML element DrugDescription
		/// </summary>
		/// <summary>
		/// Collection class for element DrugDescription
		/// </summary>
		internal class DrugDescriptionCollection: System.Collections.IEnumerable {
			/// <summary>
			/// Set once by SetCollectionParents in every constructor. An enumerator built before
			/// that would carry a null parent and fail on the first MoveNext.
			/// </summary>
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			/// <summary>
			/// Each call returns a new enumerator positioned before the first DrugDescription, so
			/// nested or repeated foreach loops do not share a position.
			/// </summary>
			internal DrugDescriptionEnumerator GetEnumerator() {
				return new DrugDescriptionEnumerator(parent);
			}
		}

		internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
		/// <summary>
		/// Enumerator class for DrugDescription
		/// </summary>
		internal class DrugDescriptionEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0, as IEnumerator requires.
			/// </summary>
			internal DrugDescriptionEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Reads the element again on every access and returns a new value object built from
			/// its text. Reading Current twice gives two separate values, and changing one does not
			/// write back to the document.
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
			/// The bound is the live child count, read on every step. Removing a DrugDescription
			/// during a foreach shifts later items down, so the one after a removed item is
			/// skipped. Adding during the loop lengthens the walk.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.DrugDescriptionCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DrugCoded
		/// </summary>
		/// <summary>
		/// Collection class for element DrugCoded
		/// </summary>
		internal class DrugCodedCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DrugCodedEnumerator GetEnumerator() {
				return new DrugCodedEnumerator(parent);
			}
		}

		internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
		/// <summary>
		/// Enumerator class for DrugCoded
		/// </summary>
		internal class DrugCodedEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DrugCodedEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the live DrugCoded element rather than a copy, so edits through Current change
			/// the document.
			/// </summary>
			internal DrugCodedType Current {
				get {
					return parent.GetDrugCodedAt(nIndex);
				}
			}
		
			public void Reset() {
				nIndex = -1;
			}
		
			/// <summary>
			/// Same live-count rule as the other enumerators: removals during the walk skip the
			/// next item.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.DrugCodedCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Quantity
		/// </summary>
		/// <summary>
		/// Collection class for element Quantity
		/// </summary>
		internal class QuantityCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal QuantityEnumerator GetEnumerator() {
				return new QuantityEnumerator(parent);
			}
		}

		internal QuantityCollection MyQuantitys = new QuantityCollection();
		/// <summary>
		/// Enumerator class for Quantity
		/// </summary>
		internal class QuantityEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal QuantityEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Returns a wrapper over the live Quantity element, so changes made through it reach
			/// the document.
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
				return nIndex < parent.QuantityCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DaysSupply
		/// </summary>
		/// <summary>
		/// Collection class for element DaysSupply
		/// </summary>
		internal class DaysSupplyCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DaysSupplyEnumerator GetEnumerator() {
				return new DaysSupplyEnumerator(parent);
			}
		}

		internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
		/// <summary>
		/// Enumerator class for DaysSupply
		/// </summary>
		internal class DaysSupplyEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DaysSupplyEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Built from the element's text, so this is a detached value, unlike the
			/// element-backed types.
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
				return nIndex < parent.DaysSupplyCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Directions
		/// </summary>
		/// <summary>
		/// Collection class for element Directions
		/// </summary>
		internal class DirectionsCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DirectionsEnumerator GetEnumerator() {
				return new DirectionsEnumerator(parent);
			}
		}

		internal DirectionsCollection MyDirectionss = new DirectionsCollection();
		/// <summary>
		/// Enumerator class for Directions
		/// </summary>
		internal class DirectionsEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DirectionsEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Detached text value; assigning to it does not update the Directions element.
			/// </summary>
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
				return nIndex < parent.DirectionsCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Note
		/// </summary>
		/// <summary>
		/// Collection class for element Note
		/// </summary>
		internal class NoteCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal NoteEnumerator GetEnumerator() {
				return new NoteEnumerator(parent);
			}
		}

		internal NoteCollection MyNotes = new NoteCollection();
		/// <summary>
		/// Enumerator class for Note
		/// </summary>
		internal class NoteEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal NoteEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Detached text value; to change the Note, call ReplaceNoteAt.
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
				return nIndex < parent.NoteCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Refills
		/// </summary>
		/// <summary>
		/// Collection class for element Refills
		/// </summary>
		internal class RefillsCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal RefillsEnumerator GetEnumerator() {
				return new RefillsEnumerator(parent);
			}
		}

		internal RefillsCollection MyRefillss = new RefillsCollection();
		/// <summary>
		/// Enumerator class for Refills
		/// </summary>
		internal class RefillsEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal RefillsEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the live Refills element, so edits through it apply in place.
			/// </summary>
			internal RefillsType5 Current {
				get {
					return parent.GetRefillsAt(nIndex);
				}
			}
		
			public void Reset() {
				nIndex = -1;
			}
		
			public bool MoveNext() {
				nIndex++;
				return nIndex < parent.RefillsCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Substitutions
		/// </summary>
		/// <summary>
		/// Collection class for element Substitutions
		/// </summary>
		internal class SubstitutionsCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal SubstitutionsEnumerator GetEnumerator() {
				return new SubstitutionsEnumerator(parent);
			}
		}

		internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
		/// <summary>
		/// Enumerator class for Substitutions
		/// </summary>
		internal class SubstitutionsEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal SubstitutionsEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Built from the Substitutions element's text, so it is a detached value.
			/// </summary>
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
				return nIndex < parent.SubstitutionsCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element WrittenDate
		/// </summary>
		/// <summary>
		/// Collection class for element WrittenDate
		/// </summary>
		internal class WrittenDateCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal WrittenDateEnumerator GetEnumerator() {
				return new WrittenDateEnumerator(parent);
			}
		}

		internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
		/// <summary>
		/// Enumerator class for WrittenDate
		/// </summary>
		internal class WrittenDateEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal WrittenDateEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the live WrittenDate element, not a copy.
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
				return nIndex < parent.WrittenDateCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element LastFillDate
		/// </summary>
		/// <summary>
		/// Collection class for element LastFillDate
		/// </summary>
		internal class LastFillDateCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal LastFillDateEnumerator GetEnumerator() {
				return new LastFillDateEnumerator(parent);
			}
		}

		internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
		/// <summary>
		/// Enumerator class for LastFillDate
		/// </summary>
		internal class LastFillDateEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal LastFillDateEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.LastFillDateCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element ExpirationDate
		/// </summary>
		/// <summary>
		/// Collection class for element ExpirationDate
		/// </summary>
		internal class ExpirationDateCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal ExpirationDateEnumerator GetEnumerator() {
				return new ExpirationDateEnumerator(parent);
			}
		}

		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
		/// <summary>
		/// Enumerator class for ExpirationDate
		/// </summary>
		internal class ExpirationDateEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal ExpirationDateEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.ExpirationDateCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element EffectiveDate
		/// </summary>
		/// <summary>
		/// Collection class for element EffectiveDate
		/// </summary>
		internal class EffectiveDateCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal EffectiveDateEnumerator GetEnumerator() {
				return new EffectiveDateEnumerator(parent);
			}
		}

		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
		/// <summary>
		/// Enumerator class for EffectiveDate
		/// </summary>
		internal class EffectiveDateEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal EffectiveDateEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.EffectiveDateCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element PeriodEnd
		/// </summary>
		/// <summary>
		/// Collection class for element PeriodEnd
		/// </summary>
		internal class PeriodEndCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal PeriodEndEnumerator GetEnumerator() {
				return new PeriodEndEnumerator(parent);
			}
		}

		internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
		/// <summary>
		/// Enumerator class for PeriodEnd
		/// </summary>
		internal class PeriodEndEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal PeriodEndEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.PeriodEndCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DeliveredOnDate
		/// </summary>
		/// <summary>
		/// Collection class for element DeliveredOnDate
		/// </summary>
		internal class DeliveredOnDateCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DeliveredOnDateEnumerator GetEnumerator() {
				return new DeliveredOnDateEnumerator(parent);
			}
		}

		internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
		/// <summary>
		/// Enumerator class for DeliveredOnDate
		/// </summary>
		internal class DeliveredOnDateEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DeliveredOnDateEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.DeliveredOnDateCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DateValidated
		/// </summary>
		/// <summary>
		/// Collection class for element DateValidated
		/// </summary>
		internal class DateValidatedCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DateValidatedEnumerator GetEnumerator() {
				return new DateValidatedEnumerator(parent);
			}
		}

		internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
		/// <summary>
		/// Enumerator class for DateValidated
		/// </summary>
		internal class DateValidatedEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DateValidatedEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.DateValidatedCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element Diagnosis
		/// </summary>
		/// <summary>
		/// Collection class for element Diagnosis
		/// </summary>
		internal class DiagnosisCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DiagnosisEnumerator GetEnumerator() {
				return new DiagnosisEnumerator(parent);
			}
		}

		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
		/// <summary>
		/// Enumerator class for Diagnosis
		/// </summary>
		internal class DiagnosisEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DiagnosisEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the live Diagnosis element. The loop below can yield up to the two Diagnosis
			/// children the schema allows, or more if the document holds more.
			/// </summary>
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
				return nIndex < parent.DiagnosisCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element PriorAuthorization
		/// </summary>
		/// <summary>
		/// Collection class for element PriorAuthorization
		/// </summary>
		internal class PriorAuthorizationCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal PriorAuthorizationEnumerator GetEnumerator() {
				return new PriorAuthorizationEnumerator(parent);
			}
		}

		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
		/// <summary>
		/// Enumerator class for PriorAuthorization
		/// </summary>
		internal class PriorAuthorizationEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationEnumerator (RefillResponseDispensedMedicationType par) {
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
				return nIndex < parent.PriorAuthorizationCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DrugUseEvaluation
		/// </summary>
		/// <summary>
		/// Collection class for element DrugUseEvaluation
		/// </summary>
		internal class DrugUseEvaluationCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DrugUseEvaluationEnumerator GetEnumerator() {
				return new DrugUseEvaluationEnumerator(parent);
			}
		}

		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
		/// <summary>
		/// Enumerator class for DrugUseEvaluation
		/// </summary>
		internal class DrugUseEvaluationEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DrugUseEvaluationEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Up to five DrugUseEvaluation children are expected; MoveNext stops at whatever count
			/// the document actually holds.
			/// </summary>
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
				return nIndex < parent.DrugUseEvaluationCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element DrugCoverageStatusCode
		/// </summary>
		/// <summary>
		/// Collection class for element DrugCoverageStatusCode
		/// </summary>
		internal class DrugCoverageStatusCodeCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal DrugCoverageStatusCodeEnumerator GetEnumerator() {
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}

		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
		/// <summary>
		/// Enumerator class for DrugCoverageStatusCode
		/// </summary>
		internal class DrugCoverageStatusCodeEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal DrugCoverageStatusCodeEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Built from the element's text, so it is a detached value. Up to five are expected.
			/// </summary>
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
				return nIndex < parent.DrugCoverageStatusCodeCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element PriorAuthorizationStatus
		/// </summary>
		/// <summary>
		/// Collection class for element PriorAuthorizationStatus
		/// </summary>
		internal class PriorAuthorizationStatusCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal PriorAuthorizationStatusEnumerator GetEnumerator() {
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}

		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
		/// <summary>
		/// Enumerator class for PriorAuthorizationStatus
		/// </summary>
		internal class PriorAuthorizationStatusEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal PriorAuthorizationStatusEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Detached text value built from the element's text.
			/// </summary>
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
				return nIndex < parent.PriorAuthorizationStatusCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// XML element StructuredSIG
		/// </summary>
		/// <summary>
		/// Collection class for element StructuredSIG
		/// </summary>
		internal class StructuredSIGCollection: System.Collections.IEnumerable {
			private RefillResponseDispensedMedicationType parent;
			internal RefillResponseDispensedMedicationType Parent {
				set { this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
			
			internal StructuredSIGEnumerator GetEnumerator() {
				return new StructuredSIGEnumerator(parent);
			}
		}

		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();
		/// <summary>
		/// Enumerator class for StructuredSIG
		/// </summary>
		internal class StructuredSIGEnumerator: System.Collections.IEnumerator {	
			private readonly RefillResponseDispensedMedicationType parent;
			private int nIndex;
			internal StructuredSIGEnumerator (RefillResponseDispensedMedicationType par) {
				this.parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Wraps the live StructuredSIG element. The count has no upper bound, so this loop
			/// walks every StructuredSIG child.
			/// </summary>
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
				return nIndex < parent.StructuredSIGCount;
			}
		
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Default constructor
		/// </summary>
		internal RefillResponseDispensedMedicationType(System.Xml.XmlDocument doc) : 
				base(doc) {
			// Must run after base(doc) so every collection's parent points at this fully built
			// wrapper. The collection fields themselves are created by field initializers before
			// the base constructor runs.
			SetCollectionParents();
		}
		/// <summary>
		/// Constructor from XmlNode
		/// </summary>
		/// <param name="node">XmlNode value</param>
		internal RefillResponseDispensedMedicationType(System.Xml.XmlNode node) : 
				base(node) {
			// The same parent wiring is needed here. Without it, foreach over any My… collection
			// has no parent to read from.
			SetCollectionParents();
		}
		/// <summary>
		/// Copy constructor
		/// </summary>
		/// <param name="node">Node value</param>
		internal RefillResponseDispensedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
				base(node) {
			// The copy shares its base node, but the collections are new objects, so their parents
			// must point at this instance rather than the source.
			SetCollectionParents();
		}
		
		/// <summary>
		/// Element constructor
		/// </summary>
		/// <param name="doc">Document value</param>
		/// <param name="namespaceURI">Namespace value</param>
		/// <param name="prefix">Prefix value</param>
		/// <param name="name">Name value</param>
		internal RefillResponseDispensedMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
				base(doc,namespaceURI,prefix,name) {
			// Wires the collection parents for a newly created element, the same as the other
			// constructors.
			SetCollectionParents();
		}

		// METHODS
		internal override void AdjustPrefix() {
			// Walks each child kind in schema order. A simple-valued child needs only its own
			// prefix fixed, so the loop makes one call.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode)) {
				// A complex child first gets its own prefix, then a temporary wrapper recurses
				// into its subtree. Skipping the recursion would leave grandchildren with stale
				// prefixes.
				InternalAdjustPrefix(curNode, true);
				DrugCodedType tmpNode = new DrugCodedType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode)) {
				InternalAdjustPrefix(curNode, true);
				QuantityType tmpNode = new QuantityType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode)) {
				InternalAdjustPrefix(curNode, true);
				RefillsType5 tmpNode = new RefillsType5((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// The date wrappers also recurse, because each DateType element has children of
				// its own to adjust.
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DateType tmpNode = new DateType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DiagnosisType2 tmpNode = new DiagnosisType2((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode)) {
				InternalAdjustPrefix(curNode, true);
				PriorAuthorizationType tmpNode = new PriorAuthorizationType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DrugUseEvaluationType tmpNode = new DrugUseEvaluationType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
			// DrugCoverageStatusCode and PriorAuthorizationStatus hold only text, so no recursion
			// follows for them.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode)) {
				InternalAdjustPrefix(curNode, true);
				SIGType tmpNode = new SIGType((XmlNode) curNode); tmpNode.AdjustPrefix();
			}
		}


		internal void SetXsiType() {
			// This wrapper is always built over an element, which is why the cast to XmlElement is
			// expected to hold.
			XmlElement elem = (XmlElement) this.domNode;	// cannot fail
			// Writes xsi:type in the XML Schema instance namespace with this type's local name, so
			// a reader treats the element as this type.
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillResponseDispensedMedicationType");
		}
	
		void SetCollectionParents() {
			this.MyDrugDescriptions.Parent = this;
			this.MyDrugCodeds.Parent = this;
			this.MyQuantitys.Parent = this;
			this.MyDaysSupplys.Parent = this;
			this.MyDirectionss.Parent = this;
			this.MyNotes.Parent = this;
			this.MyRefillss.Parent = this;
			this.MySubstitutionss.Parent = this;
			this.MyWrittenDates.Parent = this;
			this.MyLastFillDates.Parent = this;
			this.MyExpirationDates.Parent = this;
			this.MyEffectiveDates.Parent = this;
			this.MyPeriodEnds.Parent = this;
			this.MyDeliveredOnDates.Parent = this;
			this.MyDateValidateds.Parent = this;
			this.MyDiagnosiss.Parent = this;
			this.MyPriorAuthorizations.Parent = this;
			this.MyDrugUseEvaluations.Parent = this;
			this.MyDrugCoverageStatusCodes.Parent = this;
			this.MyPriorAuthorizationStatuss.Parent = this;
			this.MyStructuredSIGs.Parent = this;
		}




		
		///<summary>
		///Minimum count for DrugDescription
		/// </summary>
		internal static int DrugDescriptionMinCount {
			get {
				// At least one DrugDescription is expected. The class reports this bound but Add
				// and Remove do not check it.
				return 1;
			}
		}
		
		/// </summary>
		/// Maximum count for DrugDescription
		///</summary>
		internal static int DrugDescriptionMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of DrugDescription
		/// </summary>
		internal int DrugDescriptionCount {
			get {
				// Counts only element children with this exact namespace and local name; text,
				// comments and other elements are ignored.
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DrugDescription
		/// </summary>
		internal an__105M DrugDescription {
			get {
				// Always the first occurrence. With no DrugDescription present, the result depends
				// on how GetDomChildAt treats an out-of-range index.
				return this.GetDrugDescriptionAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DrugDescription
		/// </summary>
		// returns minimum count
		internal static int GetDrugDescriptionMinCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the max count of DrugDescription
		/// </summary>
		// returns maximum count
		internal static int GetDrugDescriptionMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of DrugDescription
		/// </summary>
		// returns count 
		internal int GetDrugDescriptionCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		
		/// <summary>
		/// Does DrugDescription exist? 
		/// </summary>
		// returns true if at least one DrugDescription exists
		internal bool HasDrugDescription() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}
		
				
		/// <summary>
		/// Create a new DrugDescription
		/// </summary>
		internal an__105M NewDrugDescription() {
			// Returns an empty value. AddDrugDescription skips it while IsNull() is true, so it
			// has to be given content first.
			return new an__105M();
		}
		
		/// <summary>
		/// Get the DrugDescription at the indexth first child of type {http://www.surescripts.com/messaging}DrugDescription
		/// </summary>
		internal an__105M GetDrugDescriptionAt(int index) {
			// Copies the element's text into a new value. Changes to the value need
			// ReplaceDrugDescriptionAt to reach the document.
			return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}
		
		internal XmlNode GetStartingDrugDescriptionCursor() {
			// Returns null when no DrugDescription exists. Pass the result to
			// GetAdvancedDrugDescriptionCursor until it returns null.
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
		}

		internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}

		internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk ran past the last match, so it is reported as an
			// XmlException rather than returning an empty value.
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			// Uses InnerText, which joins the text of all descendants rather than only direct text
			// nodes.
			return new an__105M(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first DrugDescription
		/// </summary>
		internal an__105M GetDrugDescription() {
			return this.GetDrugDescriptionAt(0);
		}
		
		
		/// <summary>
		/// Remove the DrugDescriptionth child of type {http://www.surescripts.com/messaging}DrugDescription
		/// </summary>
		internal void RemoveDrugDescriptionAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
		}
		
		/// <summary>
		/// Remove the first DrugDescription
		/// </summary>
		internal void RemoveDrugDescription() {
			this.RemoveDrugDescriptionAt(0);
		}
	
		/// <summary>
		/// Add a DrugDescription
		/// </summary>
		internal XmlNode AddDrugDescription(an__105M newValue) {
			// A null value adds nothing and the method returns null, so callers must check for a
			// null return before using the node.
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a DrugDescription as the indexth child
		/// </summary>
		internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
			if (!newValue.IsNull()) {
				// A null value is skipped silently, leaving the child count unchanged.
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth DrugDescription
		/// </summary>
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
			// Unlike Add and Insert, this has no IsNull check; the value's ToString() text is
			// written as given.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for DrugCoded
		/// </summary>
		internal static int DrugCodedMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DrugCoded
		///</summary>
		internal static int DrugCodedMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of DrugCoded
		/// </summary>
		internal int DrugCodedCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DrugCoded
		/// </summary>
		internal DrugCodedType DrugCoded {
			get {
				return this.GetDrugCodedAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DrugCoded
		/// </summary>
		// returns minimum count
		internal static int GetDrugCodedMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DrugCoded
		/// </summary>
		// returns maximum count
		internal static int GetDrugCodedMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of DrugCoded
		/// </summary>
		// returns count 
		internal int GetDrugCodedCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		
		/// <summary>
		/// Does DrugCoded exist? 
		/// </summary>
		// returns true if at least one DrugCoded exists
		internal bool HasDrugCoded() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}
		
				
		/// <summary>
		/// Create a new DrugCoded
		/// </summary>
		internal DrugCodedType NewDrugCoded() {
			// The element is created in the owning document but not attached. Call AddDrugCoded or
			// InsertDrugCodedAt to place it.
			return new DrugCodedType((XmlNode) domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the DrugCoded at the indexth first child of type {http://www.surescripts.com/messaging}DrugCoded
		/// </summary>
		internal DrugCodedType GetDrugCodedAt(int index) {
			// Wraps the existing child node, so edits through the result change this document
			// directly.
			return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}
		
		internal XmlNode GetStartingDrugCodedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
		}

		internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}

		internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new DrugCodedType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first DrugCoded
		/// </summary>
		internal DrugCodedType GetDrugCoded() {
			return this.GetDrugCodedAt(0);
		}
		
		
		/// <summary>
		/// Remove the DrugCodedth child of type {http://www.surescripts.com/messaging}DrugCoded
		/// </summary>
		internal void RemoveDrugCodedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
		}
		
		/// <summary>
		/// Remove the first DrugCoded
		/// </summary>
		internal void RemoveDrugCoded() {
			this.RemoveDrugCodedAt(0);
		}
	
		/// <summary>
		/// Add a DrugCoded
		/// </summary>
		internal XmlNode AddDrugCoded(DrugCodedType newValue) {
			// Places the wrapper's element under this node. There is no null check, unlike the
			// simple-valued Add methods.
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}
		
		/// <summary>
		/// Insert a DrugCoded as the indexth child
		/// </summary>
		internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth DrugCoded
		/// </summary>
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
			// Swaps the DrugCoded at that index for the given wrapper's element; the index counts
			// only DrugCoded children.
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}
		///<summary>
		///Minimum count for Quantity
		/// </summary>
		internal static int QuantityMinCount {
			get {
				// Quantity is required, exactly one.
				return 1;
			}
		}
		
		/// </summary>
		/// Maximum count for Quantity
		///</summary>
		internal static int QuantityMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of Quantity
		/// </summary>
		internal int QuantityCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Quantity
		/// </summary>
		internal QuantityType Quantity {
			get {
				return this.GetQuantityAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Quantity
		/// </summary>
		// returns minimum count
		internal static int GetQuantityMinCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the max count of Quantity
		/// </summary>
		// returns maximum count
		internal static int GetQuantityMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of Quantity
		/// </summary>
		// returns count 
		internal int GetQuantityCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		
		/// <summary>
		/// Does Quantity exist? 
		/// </summary>
		// returns true if at least one Quantity exists
		internal bool HasQuantity() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
		}
		
				
		/// <summary>
		/// Create a new Quantity
		/// </summary>
		internal QuantityType NewQuantity() {
			// The element is created detached in the same document; it must be added before it
			// appears in the output.
			return new QuantityType((XmlNode) domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the Quantity at the indexth first child of type {http://www.surescripts.com/messaging}Quantity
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

		internal QuantityType GetQuantityValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new QuantityType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first Quantity
		/// </summary>
		internal QuantityType GetQuantity() {
			return this.GetQuantityAt(0);
		}
		
		
		/// <summary>
		/// Remove the Quantityth child of type {http://www.surescripts.com/messaging}Quantity
		/// </summary>
		internal void RemoveQuantityAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
		}
		
		/// <summary>
		/// Remove the first Quantity
		/// </summary>
		internal void RemoveQuantity() {
			this.RemoveQuantityAt(0);
		}
	
		/// <summary>
		/// Add a Quantity
		/// </summary>
		internal XmlNode AddQuantity(QuantityType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
		}
		
		/// <summary>
		/// Insert a Quantity as the indexth child
		/// </summary>
		internal void InsertQuantityAt(QuantityType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth Quantity
		/// </summary>
		internal void ReplaceQuantityAt(QuantityType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}
		///<summary>
		///Minimum count for DaysSupply
		/// </summary>
		internal static int DaysSupplyMinCount {
			get {
				// Zero or one DaysSupply.
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DaysSupply
		///</summary>
		internal static int DaysSupplyMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of DaysSupply
		/// </summary>
		internal int DaysSupplyCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DaysSupply
		/// </summary>
		internal n__3M DaysSupply {
			get {
				return this.GetDaysSupplyAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DaysSupply
		/// </summary>
		// returns minimum count
		internal static int GetDaysSupplyMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DaysSupply
		/// </summary>
		// returns maximum count
		internal static int GetDaysSupplyMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of DaysSupply
		/// </summary>
		// returns count 
		internal int GetDaysSupplyCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		
		/// <summary>
		/// Does DaysSupply exist? 
		/// </summary>
		// returns true if at least one DaysSupply exists
		internal bool HasDaysSupply() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
		}
		
				
		/// <summary>
		/// Create a new DaysSupply
		/// </summary>
		internal n__3M NewDaysSupply() {
			// An empty value; AddDaysSupply ignores it until it holds a value.
			return new n__3M();
		}
		
		/// <summary>
		/// Get the DaysSupply at the indexth first child of type {http://www.surescripts.com/messaging}DaysSupply
		/// </summary>
		internal n__3M GetDaysSupplyAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new n__3M(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first DaysSupply
		/// </summary>
		internal n__3M GetDaysSupply() {
			return this.GetDaysSupplyAt(0);
		}
		
		
		/// <summary>
		/// Remove the DaysSupplyth child of type {http://www.surescripts.com/messaging}DaysSupply
		/// </summary>
		internal void RemoveDaysSupplyAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
		}
		
		/// <summary>
		/// Remove the first DaysSupply
		/// </summary>
		internal void RemoveDaysSupply() {
			this.RemoveDaysSupplyAt(0);
		}
	
		/// <summary>
		/// Add a DaysSupply
		/// </summary>
		internal XmlNode AddDaysSupply(n__3M newValue) {
			if (!newValue.IsNull()) {
				// Skips null values. For example, AddDaysSupply(NewDaysSupply()) adds nothing and
				// returns null.
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a DaysSupply as the indexth child
		/// </summary>
		internal void InsertDaysSupplyAt(n__3M newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth DaysSupply
		/// </summary>
		internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for Directions
		/// </summary>
		internal static int DirectionsMinCount {
			get {
				// Directions is required, exactly one.
				return 1;
			}
		}
		
		/// </summary>
		/// Maximum count for Directions
		///</summary>
		internal static int DirectionsMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of Directions
		/// </summary>
		internal int DirectionsCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Directions
		/// </summary>
		internal an__140M Directions {
			get {
				return this.GetDirectionsAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Directions
		/// </summary>
		// returns minimum count
		internal static int GetDirectionsMinCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the max count of Directions
		/// </summary>
		// returns maximum count
		internal static int GetDirectionsMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of Directions
		/// </summary>
		// returns count 
		internal int GetDirectionsCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		
		/// <summary>
		/// Does Directions exist? 
		/// </summary>
		// returns true if at least one Directions exists
		internal bool HasDirections() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
		}
		
				
		/// <summary>
		/// Create a new Directions
		/// </summary>
		internal an__140M NewDirections() {
			return new an__140M();
		}
		
		/// <summary>
		/// Get the Directions at the indexth first child of type {http://www.surescripts.com/messaging}Directions
		/// </summary>
		internal an__140M GetDirectionsAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new an__140M(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first Directions
		/// </summary>
		internal an__140M GetDirections() {
			return this.GetDirectionsAt(0);
		}
		
		
		/// <summary>
		/// Remove the Directionsth child of type {http://www.surescripts.com/messaging}Directions
		/// </summary>
		internal void RemoveDirectionsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
		}
		
		/// <summary>
		/// Remove the first Directions
		/// </summary>
		internal void RemoveDirections() {
			this.RemoveDirectionsAt(0);
		}
	
		/// <summary>
		/// Add a Directions
		/// </summary>
		internal XmlNode AddDirections(an__140M newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a Directions as the indexth child
		/// </summary>
		internal void InsertDirectionsAt(an__140M newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth Directions
		/// </summary>
		internal void ReplaceDirectionsAt(an__140M newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for Note
		/// </summary>
		internal static int NoteMinCount {
			get {
				// Note is optional, at most one.
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for Note
		///</summary>
		internal static int NoteMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of Note
		/// </summary>
		internal int NoteCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Note
		/// </summary>
		internal an__210 Note {
			get {
				return this.GetNoteAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Note
		/// </summary>
		// returns minimum count
		internal static int GetNoteMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of Note
		/// </summary>
		// returns maximum count
		internal static int GetNoteMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of Note
		/// </summary>
		// returns count 
		internal int GetNoteCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		
		/// <summary>
		/// Does Note exist? 
		/// </summary>
		// returns true if at least one Note exists
		internal bool HasNote() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
		}
		
				
		/// <summary>
		/// Create a new Note
		/// </summary>
		internal an__210 NewNote() {
			return new an__210();
		}
		
		/// <summary>
		/// Get the Note at the indexth first child of type {http://www.surescripts.com/messaging}Note
		/// </summary>
		internal an__210 GetNoteAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new an__210(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first Note
		/// </summary>
		internal an__210 GetNote() {
			return this.GetNoteAt(0);
		}
		
		
		/// <summary>
		/// Remove the Noteth child of type {http://www.surescripts.com/messaging}Note
		/// </summary>
		internal void RemoveNoteAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
		}
		
		/// <summary>
		/// Remove the first Note
		/// </summary>
		internal void RemoveNote() {
			this.RemoveNoteAt(0);
		}
	
		/// <summary>
		/// Add a Note
		/// </summary>
		internal XmlNode AddNote(an__210 newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a Note as the indexth child
		/// </summary>
		internal void InsertNoteAt(an__210 newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth Note
		/// </summary>
		internal void ReplaceNoteAt(an__210 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for Refills
		/// </summary>
		internal static int RefillsMinCount {
			get {
				// Refills is required, exactly one.
				return 1;
			}
		}
		
		/// </summary>
		/// Maximum count for Refills
		///</summary>
		internal static int RefillsMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of Refills
		/// </summary>
		internal int RefillsCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Refills
		/// </summary>
		internal RefillsType5 Refills {
			get {
				return this.GetRefillsAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Refills
		/// </summary>
		// returns minimum count
		internal static int GetRefillsMinCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the max count of Refills
		/// </summary>
		// returns maximum count
		internal static int GetRefillsMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of Refills
		/// </summary>
		// returns count 
		internal int GetRefillsCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		
		/// <summary>
		/// Does Refills exist? 
		/// </summary>
		// returns true if at least one Refills exists
		internal bool HasRefills() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}
		
				
		/// <summary>
		/// Create a new Refills
		/// </summary>
		internal RefillsType5 NewRefills() {
			// Detached until added with AddRefills or InsertRefillsAt.
			return new RefillsType5((XmlNode) domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the Refills at the indexth first child of type {http://www.surescripts.com/messaging}Refills
		/// </summary>
		internal RefillsType5 GetRefillsAt(int index) {
			return new RefillsType5(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}
		
		internal XmlNode GetStartingRefillsCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
		}

		internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}

		internal RefillsType5 GetRefillsValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			return new RefillsType5((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first Refills
		/// </summary>
		internal RefillsType5 GetRefills() {
			return this.GetRefillsAt(0);
		}
		
		
		/// <summary>
		/// Remove the Refillsth child of type {http://www.surescripts.com/messaging}Refills
		/// </summary>
		internal void RemoveRefillsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
		}
		
		/// <summary>
		/// Remove the first Refills
		/// </summary>
		internal void RemoveRefills() {
			this.RemoveRefillsAt(0);
		}
	
		/// <summary>
		/// Add a Refills
		/// </summary>
		internal XmlNode AddRefills(RefillsType5 newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
		}
		
		/// <summary>
		/// Insert a Refills as the indexth child
		/// </summary>
		internal void InsertRefillsAt(RefillsType5 newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth Refills
		/// </summary>
		internal void ReplaceRefillsAt(RefillsType5 newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
		}
		///<summary>
		///Minimum count for Substitutions
		/// </summary>
		internal static int SubstitutionsMinCount {
			get {
				// Substitutions is optional, at most one.
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for Substitutions
		///</summary>
		internal static int SubstitutionsMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of Substitutions
		/// </summary>
		internal int SubstitutionsCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Substitutions
		/// </summary>
		internal SubstitutionsType3 Substitutions {
			get {
				return this.GetSubstitutionsAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Substitutions
		/// </summary>
		// returns minimum count
		internal static int GetSubstitutionsMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of Substitutions
		/// </summary>
		// returns maximum count
		internal static int GetSubstitutionsMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of Substitutions
		/// </summary>
		// returns count 
		internal int GetSubstitutionsCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		
		/// <summary>
		/// Does Substitutions exist? 
		/// </summary>
		// returns true if at least one Substitutions exists
		internal bool HasSubstitutions() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
		}
		
				
		/// <summary>
		/// Create a new Substitutions
		/// </summary>
		internal SubstitutionsType3 NewSubstitutions() {
			// An empty value; the Add and Insert methods skip it while it is null.
			return new SubstitutionsType3();
		}
		
		/// <summary>
		/// Get the Substitutions at the indexth first child of type {http://www.surescripts.com/messaging}Substitutions
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new SubstitutionsType3(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first Substitutions
		/// </summary>
		internal SubstitutionsType3 GetSubstitutions() {
			return this.GetSubstitutionsAt(0);
		}
		
		
		/// <summary>
		/// Remove the Substitutionsth child of type {http://www.surescripts.com/messaging}Substitutions
		/// </summary>
		internal void RemoveSubstitutionsAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
		}
		
		/// <summary>
		/// Remove the first Substitutions
		/// </summary>
		internal void RemoveSubstitutions() {
			this.RemoveSubstitutionsAt(0);
		}
	
		/// <summary>
		/// Add a Substitutions
		/// </summary>
		internal XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a Substitutions as the indexth child
		/// </summary>
		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth Substitutions
		/// </summary>
		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for WrittenDate
		/// </summary>
		internal static int WrittenDateMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for WrittenDate
		///</summary>
		internal static int WrittenDateMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of WrittenDate
		/// </summary>
		internal int WrittenDateCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
			}
		}
		
		///<summary>
		/// Accessor for the complex element WrittenDate
		/// </summary>
		internal DateType WrittenDate {
			get {
				return this.GetWrittenDateAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of WrittenDate
		/// </summary>
		// returns minimum count
		internal static int GetWrittenDateMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of WrittenDate
		/// </summary>
		// returns maximum count
		internal static int GetWrittenDateMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of WrittenDate
		/// </summary>
		// returns count 
		internal int GetWrittenDateCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		
		/// <summary>
		/// Does WrittenDate exist? 
		/// </summary>
		// returns true if at least one WrittenDate exists
		internal bool HasWrittenDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
		}
		
				
		/// <summary>
		/// Create a new WrittenDate
		/// </summary>
		internal DateType NewWrittenDate() {
			// Created detached with the local name WrittenDate, so it is placed under that name
			// when added.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the WrittenDate at the indexth first child of type {http://www.surescripts.com/messaging}WrittenDate
		/// </summary>
		internal DateType GetWrittenDateAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first WrittenDate
		/// </summary>
		internal DateType GetWrittenDate() {
			return this.GetWrittenDateAt(0);
		}
		
		
		/// <summary>
		/// Remove the WrittenDateth child of type {http://www.surescripts.com/messaging}WrittenDate
		/// </summary>
		internal void RemoveWrittenDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
		}
		
		/// <summary>
		/// Remove the first WrittenDate
		/// </summary>
		internal void RemoveWrittenDate() {
			this.RemoveWrittenDateAt(0);
		}
	
		/// <summary>
		/// Add a WrittenDate
		/// </summary>
		internal XmlNode AddWrittenDate(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}
		
		/// <summary>
		/// Insert a WrittenDate as the indexth child
		/// </summary>
		internal void InsertWrittenDateAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth WrittenDate
		/// </summary>
		internal void ReplaceWrittenDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}
		///<summary>
		///Minimum count for LastFillDate
		/// </summary>
		internal static int LastFillDateMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for LastFillDate
		///</summary>
		internal static int LastFillDateMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of LastFillDate
		/// </summary>
		internal int LastFillDateCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
			}
		}
		
		///<summary>
		/// Accessor for the complex element LastFillDate
		/// </summary>
		internal DateType LastFillDate {
			get {
				return this.GetLastFillDateAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of LastFillDate
		/// </summary>
		// returns minimum count
		internal static int GetLastFillDateMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of LastFillDate
		/// </summary>
		// returns maximum count
		internal static int GetLastFillDateMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of LastFillDate
		/// </summary>
		// returns count 
		internal int GetLastFillDateCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		
		/// <summary>
		/// Does LastFillDate exist? 
		/// </summary>
		// returns true if at least one LastFillDate exists
		internal bool HasLastFillDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
		}
		
				
		/// <summary>
		/// Create a new LastFillDate
		/// </summary>
		internal DateType NewLastFillDate() {
			// Created detached with the local name LastFillDate.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the LastFillDate at the indexth first child of type {http://www.surescripts.com/messaging}LastFillDate
		/// </summary>
		internal DateType GetLastFillDateAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first LastFillDate
		/// </summary>
		internal DateType GetLastFillDate() {
			return this.GetLastFillDateAt(0);
		}
		
		
		/// <summary>
		/// Remove the LastFillDateth child of type {http://www.surescripts.com/messaging}LastFillDate
		/// </summary>
		internal void RemoveLastFillDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
		}
		
		/// <summary>
		/// Remove the first LastFillDate
		/// </summary>
		internal void RemoveLastFillDate() {
			this.RemoveLastFillDateAt(0);
		}
	
		/// <summary>
		/// Add a LastFillDate
		/// </summary>
		internal XmlNode AddLastFillDate(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}
		
		/// <summary>
		/// Insert a LastFillDate as the indexth child
		/// </summary>
		internal void InsertLastFillDateAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth LastFillDate
		/// </summary>
		internal void ReplaceLastFillDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}
		///<summary>
		///Minimum count for ExpirationDate
		/// </summary>
		internal static int ExpirationDateMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for ExpirationDate
		///</summary>
		internal static int ExpirationDateMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of ExpirationDate
		/// </summary>
		internal int ExpirationDateCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
			}
		}
		
		///<summary>
		/// Accessor for the complex element ExpirationDate
		/// </summary>
		internal DateType ExpirationDate {
			get {
				return this.GetExpirationDateAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of ExpirationDate
		/// </summary>
		// returns minimum count
		internal static int GetExpirationDateMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of ExpirationDate
		/// </summary>
		// returns maximum count
		internal static int GetExpirationDateMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of ExpirationDate
		/// </summary>
		// returns count 
		internal int GetExpirationDateCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		
		/// <summary>
		/// Does ExpirationDate exist? 
		/// </summary>
		// returns true if at least one ExpirationDate exists
		internal bool HasExpirationDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
		}
		
				
		/// <summary>
		/// Create a new ExpirationDate
		/// </summary>
		internal DateType NewExpirationDate() {
			// Created detached with the local name ExpirationDate.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the ExpirationDate at the indexth first child of type {http://www.surescripts.com/messaging}ExpirationDate
		/// </summary>
		internal DateType GetExpirationDateAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first ExpirationDate
		/// </summary>
		internal DateType GetExpirationDate() {
			return this.GetExpirationDateAt(0);
		}
		
		
		/// <summary>
		/// Remove the ExpirationDateth child of type {http://www.surescripts.com/messaging}ExpirationDate
		/// </summary>
		internal void RemoveExpirationDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
		}
		
		/// <summary>
		/// Remove the first ExpirationDate
		/// </summary>
		internal void RemoveExpirationDate() {
			this.RemoveExpirationDateAt(0);
		}
	
		/// <summary>
		/// Add a ExpirationDate
		/// </summary>
		internal XmlNode AddExpirationDate(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}
		
		/// <summary>
		/// Insert a ExpirationDate as the indexth child
		/// </summary>
		internal void InsertExpirationDateAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth ExpirationDate
		/// </summary>
		internal void ReplaceExpirationDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}
		///<summary>
		///Minimum count for EffectiveDate
		/// </summary>
		internal static int EffectiveDateMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for EffectiveDate
		///</summary>
		internal static int EffectiveDateMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of EffectiveDate
		/// </summary>
		internal int EffectiveDateCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
			}
		}
		
		///<summary>
		/// Accessor for the complex element EffectiveDate
		/// </summary>
		internal DateType EffectiveDate {
			get {
				return this.GetEffectiveDateAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of EffectiveDate
		/// </summary>
		// returns minimum count
		internal static int GetEffectiveDateMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of EffectiveDate
		/// </summary>
		// returns maximum count
		internal static int GetEffectiveDateMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of EffectiveDate
		/// </summary>
		// returns count 
		internal int GetEffectiveDateCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		
		/// <summary>
		/// Does EffectiveDate exist? 
		/// </summary>
		// returns true if at least one EffectiveDate exists
		internal bool HasEffectiveDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
		}
		
				
		/// <summary>
		/// Create a new EffectiveDate
		/// </summary>
		internal DateType NewEffectiveDate() {
			// Created detached with the local name EffectiveDate.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the EffectiveDate at the indexth first child of type {http://www.surescripts.com/messaging}EffectiveDate
		/// </summary>
		internal DateType GetEffectiveDateAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first EffectiveDate
		/// </summary>
		internal DateType GetEffectiveDate() {
			return this.GetEffectiveDateAt(0);
		}
		
		
		/// <summary>
		/// Remove the EffectiveDateth child of type {http://www.surescripts.com/messaging}EffectiveDate
		/// </summary>
		internal void RemoveEffectiveDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
		}
		
		/// <summary>
		/// Remove the first EffectiveDate
		/// </summary>
		internal void RemoveEffectiveDate() {
			this.RemoveEffectiveDateAt(0);
		}
	
		/// <summary>
		/// Add a EffectiveDate
		/// </summary>
		internal XmlNode AddEffectiveDate(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}
		
		/// <summary>
		/// Insert a EffectiveDate as the indexth child
		/// </summary>
		internal void InsertEffectiveDateAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth EffectiveDate
		/// </summary>
		internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}
		///<summary>
		///Minimum count for PeriodEnd
		/// </summary>
		internal static int PeriodEndMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for PeriodEnd
		///</summary>
		internal static int PeriodEndMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of PeriodEnd
		/// </summary>
		internal int PeriodEndCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
			}
		}
		
		///<summary>
		/// Accessor for the complex element PeriodEnd
		/// </summary>
		internal DateType PeriodEnd {
			get {
				return this.GetPeriodEndAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of PeriodEnd
		/// </summary>
		// returns minimum count
		internal static int GetPeriodEndMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of PeriodEnd
		/// </summary>
		// returns maximum count
		internal static int GetPeriodEndMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of PeriodEnd
		/// </summary>
		// returns count 
		internal int GetPeriodEndCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		
		/// <summary>
		/// Does PeriodEnd exist? 
		/// </summary>
		// returns true if at least one PeriodEnd exists
		internal bool HasPeriodEnd() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
		}
		
				
		/// <summary>
		/// Create a new PeriodEnd
		/// </summary>
		internal DateType NewPeriodEnd() {
			// Created detached with the local name PeriodEnd.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the PeriodEnd at the indexth first child of type {http://www.surescripts.com/messaging}PeriodEnd
		/// </summary>
		internal DateType GetPeriodEndAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first PeriodEnd
		/// </summary>
		internal DateType GetPeriodEnd() {
			return this.GetPeriodEndAt(0);
		}
		
		
		/// <summary>
		/// Remove the PeriodEndth child of type {http://www.surescripts.com/messaging}PeriodEnd
		/// </summary>
		internal void RemovePeriodEndAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
		}
		
		/// <summary>
		/// Remove the first PeriodEnd
		/// </summary>
		internal void RemovePeriodEnd() {
			this.RemovePeriodEndAt(0);
		}
	
		/// <summary>
		/// Add a PeriodEnd
		/// </summary>
		internal XmlNode AddPeriodEnd(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}
		
		/// <summary>
		/// Insert a PeriodEnd as the indexth child
		/// </summary>
		internal void InsertPeriodEndAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth PeriodEnd
		/// </summary>
		internal void ReplacePeriodEndAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}
		///<summary>
		///Minimum count for DeliveredOnDate
		/// </summary>
		internal static int DeliveredOnDateMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DeliveredOnDate
		///</summary>
		internal static int DeliveredOnDateMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of DeliveredOnDate
		/// </summary>
		internal int DeliveredOnDateCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DeliveredOnDate
		/// </summary>
		internal DateType DeliveredOnDate {
			get {
				return this.GetDeliveredOnDateAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DeliveredOnDate
		/// </summary>
		// returns minimum count
		internal static int GetDeliveredOnDateMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DeliveredOnDate
		/// </summary>
		// returns maximum count
		internal static int GetDeliveredOnDateMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of DeliveredOnDate
		/// </summary>
		// returns count 
		internal int GetDeliveredOnDateCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		
		/// <summary>
		/// Does DeliveredOnDate exist? 
		/// </summary>
		// returns true if at least one DeliveredOnDate exists
		internal bool HasDeliveredOnDate() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
		}
		
				
		/// <summary>
		/// Create a new DeliveredOnDate
		/// </summary>
		internal DateType NewDeliveredOnDate() {
			// Created detached with the local name DeliveredOnDate.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the DeliveredOnDate at the indexth first child of type {http://www.surescripts.com/messaging}DeliveredOnDate
		/// </summary>
		internal DateType GetDeliveredOnDateAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first DeliveredOnDate
		/// </summary>
		internal DateType GetDeliveredOnDate() {
			return this.GetDeliveredOnDateAt(0);
		}
		
		
		/// <summary>
		/// Remove the DeliveredOnDateth child of type {http://www.surescripts.com/messaging}DeliveredOnDate
		/// </summary>
		internal void RemoveDeliveredOnDateAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
		}
		
		/// <summary>
		/// Remove the first DeliveredOnDate
		/// </summary>
		internal void RemoveDeliveredOnDate() {
			this.RemoveDeliveredOnDateAt(0);
		}
	
		/// <summary>
		/// Add a DeliveredOnDate
		/// </summary>
		internal XmlNode AddDeliveredOnDate(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}
		
		/// <summary>
		/// Insert a DeliveredOnDate as the indexth child
		/// </summary>
		internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth DeliveredOnDate
		/// </summary>
		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}
		///<summary>
		///Minimum count for DateValidated
		/// </summary>
		internal static int DateValidatedMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DateValidated
		///</summary>
		internal static int DateValidatedMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of DateValidated
		/// </summary>
		internal int DateValidatedCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DateValidated
		/// </summary>
		internal DateType DateValidated {
			get {
				return this.GetDateValidatedAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DateValidated
		/// </summary>
		// returns minimum count
		internal static int GetDateValidatedMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DateValidated
		/// </summary>
		// returns maximum count
		internal static int GetDateValidatedMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of DateValidated
		/// </summary>
		// returns count 
		internal int GetDateValidatedCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		
		/// <summary>
		/// Does DateValidated exist? 
		/// </summary>
		// returns true if at least one DateValidated exists
		internal bool HasDateValidated() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
		}
		
				
		/// <summary>
		/// Create a new DateValidated
		/// </summary>
		internal DateType NewDateValidated() {
			// Created detached with the local name DateValidated.
			return new DateType((XmlNode) domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the DateValidated at the indexth first child of type {http://www.surescripts.com/messaging}DateValidated
		/// </summary>
		internal DateType GetDateValidatedAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DateType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first DateValidated
		/// </summary>
		internal DateType GetDateValidated() {
			return this.GetDateValidatedAt(0);
		}
		
		
		/// <summary>
		/// Remove the DateValidatedth child of type {http://www.surescripts.com/messaging}DateValidated
		/// </summary>
		internal void RemoveDateValidatedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
		}
		
		/// <summary>
		/// Remove the first DateValidated
		/// </summary>
		internal void RemoveDateValidated() {
			this.RemoveDateValidatedAt(0);
		}
	
		/// <summary>
		/// Add a DateValidated
		/// </summary>
		internal XmlNode AddDateValidated(DateType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
		}
		
		/// <summary>
		/// Insert a DateValidated as the indexth child
		/// </summary>
		internal void InsertDateValidatedAt(DateType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth DateValidated
		/// </summary>
		internal void ReplaceDateValidatedAt(DateType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}
		///<summary>
		///Minimum count for Diagnosis
		/// </summary>
		internal static int DiagnosisMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for Diagnosis
		///</summary>
		internal static int DiagnosisMaxCount {
			get {
				// Up to two Diagnosis children. Adding a third is not refused here.
				return 2;
			}
		}
		
		///<summary>
		/// Accessor for the number of Diagnosis
		/// </summary>
		internal int DiagnosisCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
			}
		}
		
		///<summary>
		/// Accessor for the complex element Diagnosis
		/// </summary>
		internal DiagnosisType2 Diagnosis {
			get {
				return this.GetDiagnosisAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of Diagnosis
		/// </summary>
		// returns minimum count
		internal static int GetDiagnosisMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of Diagnosis
		/// </summary>
		// returns maximum count
		internal static int GetDiagnosisMaxCount() {
			return 2;
		}
		
		/// <summary>
		/// Get the number of Diagnosis
		/// </summary>
		// returns count 
		internal int GetDiagnosisCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		
		/// <summary>
		/// Does Diagnosis exist? 
		/// </summary>
		// returns true if at least one Diagnosis exists
		internal bool HasDiagnosis() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
		}
		
				
		/// <summary>
		/// Create a new Diagnosis
		/// </summary>
		internal DiagnosisType2 NewDiagnosis() {
			return new DiagnosisType2((XmlNode) domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the Diagnosis at the indexth first child of type {http://www.surescripts.com/messaging}Diagnosis
		/// </summary>
		internal DiagnosisType2 GetDiagnosisAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DiagnosisType2((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first Diagnosis
		/// </summary>
		internal DiagnosisType2 GetDiagnosis() {
			return this.GetDiagnosisAt(0);
		}
		
		
		/// <summary>
		/// Remove the Diagnosisth child of type {http://www.surescripts.com/messaging}Diagnosis
		/// </summary>
		internal void RemoveDiagnosisAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
		}
		
		/// <summary>
		/// Remove all Diagnosis
		/// </summary>
		internal void RemoveDiagnosis() {
			// Always removes index 0 until none remain, which avoids the index shift a forward
			// loop would hit. With no Diagnosis present it does nothing.
			while (this.HasDiagnosis())
				this.RemoveDiagnosisAt(0);
		}
	
		/// <summary>
		/// Add a Diagnosis
		/// </summary>
		internal XmlNode AddDiagnosis(DiagnosisType2 newValue) {
			// Appends after any existing Diagnosis without checking the maximum of two.
			return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}
		
		/// <summary>
		/// Insert a Diagnosis as the indexth child
		/// </summary>
		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth Diagnosis
		/// </summary>
		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}
		///<summary>
		///Minimum count for PriorAuthorization
		/// </summary>
		internal static int PriorAuthorizationMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for PriorAuthorization
		///</summary>
		internal static int PriorAuthorizationMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of PriorAuthorization
		/// </summary>
		internal int PriorAuthorizationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
			}
		}
		
		///<summary>
		/// Accessor for the complex element PriorAuthorization
		/// </summary>
		internal PriorAuthorizationType PriorAuthorization {
			get {
				return this.GetPriorAuthorizationAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of PriorAuthorization
		/// </summary>
		// returns minimum count
		internal static int GetPriorAuthorizationMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of PriorAuthorization
		/// </summary>
		// returns maximum count
		internal static int GetPriorAuthorizationMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of PriorAuthorization
		/// </summary>
		// returns count 
		internal int GetPriorAuthorizationCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		
		/// <summary>
		/// Does PriorAuthorization exist? 
		/// </summary>
		// returns true if at least one PriorAuthorization exists
		internal bool HasPriorAuthorization() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
		}
		
				
		/// <summary>
		/// Create a new PriorAuthorization
		/// </summary>
		internal PriorAuthorizationType NewPriorAuthorization() {
			return new PriorAuthorizationType((XmlNode) domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the PriorAuthorization at the indexth first child of type {http://www.surescripts.com/messaging}PriorAuthorization
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new PriorAuthorizationType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first PriorAuthorization
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorization() {
			return this.GetPriorAuthorizationAt(0);
		}
		
		
		/// <summary>
		/// Remove the PriorAuthorizationth child of type {http://www.surescripts.com/messaging}PriorAuthorization
		/// </summary>
		internal void RemovePriorAuthorizationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
		}
		
		/// <summary>
		/// Remove the first PriorAuthorization
		/// </summary>
		internal void RemovePriorAuthorization() {
			this.RemovePriorAuthorizationAt(0);
		}
	
		/// <summary>
		/// Add a PriorAuthorization
		/// </summary>
		internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}
		
		/// <summary>
		/// Insert a PriorAuthorization as the indexth child
		/// </summary>
		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth PriorAuthorization
		/// </summary>
		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}
		///<summary>
		///Minimum count for DrugUseEvaluation
		/// </summary>
		internal static int DrugUseEvaluationMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DrugUseEvaluation
		///</summary>
		internal static int DrugUseEvaluationMaxCount {
			get {
				// Up to five DrugUseEvaluation children.
				return 5;
			}
		}
		
		///<summary>
		/// Accessor for the number of DrugUseEvaluation
		/// </summary>
		internal int DrugUseEvaluationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DrugUseEvaluation
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation {
			get {
				return this.GetDrugUseEvaluationAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DrugUseEvaluation
		/// </summary>
		// returns minimum count
		internal static int GetDrugUseEvaluationMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DrugUseEvaluation
		/// </summary>
		// returns maximum count
		internal static int GetDrugUseEvaluationMaxCount() {
			return 5;
		}
		
		/// <summary>
		/// Get the number of DrugUseEvaluation
		/// </summary>
		// returns count 
		internal int GetDrugUseEvaluationCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		
		/// <summary>
		/// Does DrugUseEvaluation exist? 
		/// </summary>
		// returns true if at least one DrugUseEvaluation exists
		internal bool HasDrugUseEvaluation() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
		}
		
				
		/// <summary>
		/// Create a new DrugUseEvaluation
		/// </summary>
		internal DrugUseEvaluationType NewDrugUseEvaluation() {
			return new DrugUseEvaluationType((XmlNode) domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the DrugUseEvaluation at the indexth first child of type {http://www.surescripts.com/messaging}DrugUseEvaluation
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DrugUseEvaluationType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first DrugUseEvaluation
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluation() {
			return this.GetDrugUseEvaluationAt(0);
		}
		
		
		/// <summary>
		/// Remove the DrugUseEvaluationth child of type {http://www.surescripts.com/messaging}DrugUseEvaluation
		/// </summary>
		internal void RemoveDrugUseEvaluationAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
		}
		
		/// <summary>
		/// Remove all DrugUseEvaluation
		/// </summary>
		internal void RemoveDrugUseEvaluation() {
			// Clears every DrugUseEvaluation by repeatedly removing the first one; it is a no-op
			// when there are none.
			while (this.HasDrugUseEvaluation())
				this.RemoveDrugUseEvaluationAt(0);
		}
	
		/// <summary>
		/// Add a DrugUseEvaluation
		/// </summary>
		internal XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}
		
		/// <summary>
		/// Insert a DrugUseEvaluation as the indexth child
		/// </summary>
		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth DrugUseEvaluation
		/// </summary>
		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}
		///<summary>
		///Minimum count for DrugCoverageStatusCode
		/// </summary>
		internal static int DrugCoverageStatusCodeMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for DrugCoverageStatusCode
		///</summary>
		internal static int DrugCoverageStatusCodeMaxCount {
			get {
				// Up to five DrugCoverageStatusCode children.
				return 5;
			}
		}
		
		///<summary>
		/// Accessor for the number of DrugCoverageStatusCode
		/// </summary>
		internal int DrugCoverageStatusCodeCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
			}
		}
		
		///<summary>
		/// Accessor for the complex element DrugCoverageStatusCode
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
			get {
				return this.GetDrugCoverageStatusCodeAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of DrugCoverageStatusCode
		/// </summary>
		// returns minimum count
		internal static int GetDrugCoverageStatusCodeMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of DrugCoverageStatusCode
		/// </summary>
		// returns maximum count
		internal static int GetDrugCoverageStatusCodeMaxCount() {
			return 5;
		}
		
		/// <summary>
		/// Get the number of DrugCoverageStatusCode
		/// </summary>
		// returns count 
		internal int GetDrugCoverageStatusCodeCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		
		/// <summary>
		/// Does DrugCoverageStatusCode exist? 
		/// </summary>
		// returns true if at least one DrugCoverageStatusCode exists
		internal bool HasDrugCoverageStatusCode() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
		}
		
				
		/// <summary>
		/// Create a new DrugCoverageStatusCode
		/// </summary>
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
			return new DrugCoverageStatusCodeType2();
		}
		
		/// <summary>
		/// Get the DrugCoverageStatusCode at the indexth first child of type {http://www.surescripts.com/messaging}DrugCoverageStatusCode
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new DrugCoverageStatusCodeType2(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first DrugCoverageStatusCode
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
			return this.GetDrugCoverageStatusCodeAt(0);
		}
		
		
		/// <summary>
		/// Remove the DrugCoverageStatusCodeth child of type {http://www.surescripts.com/messaging}DrugCoverageStatusCode
		/// </summary>
		internal void RemoveDrugCoverageStatusCodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
		}
		
		/// <summary>
		/// Remove all DrugCoverageStatusCode
		/// </summary>
		internal void RemoveDrugCoverageStatusCode() {
			// Removes all DrugCoverageStatusCode children, always taking index 0 so the remaining
			// items never shift past the loop.
			while (this.HasDrugCoverageStatusCode())
				this.RemoveDrugCoverageStatusCodeAt(0);
		}
	
		/// <summary>
		/// Add a DrugCoverageStatusCode
		/// </summary>
		internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
			// Null codes are dropped silently and the method returns null.
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a DrugCoverageStatusCode as the indexth child
		/// </summary>
		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth DrugCoverageStatusCode
		/// </summary>
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for PriorAuthorizationStatus
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for PriorAuthorizationStatus
		///</summary>
		internal static int PriorAuthorizationStatusMaxCount {
			get {
				return 1;
			}
		}
		
		///<summary>
		/// Accessor for the number of PriorAuthorizationStatus
		/// </summary>
		internal int PriorAuthorizationStatusCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
			}
		}
		
		///<summary>
		/// Accessor for the complex element PriorAuthorizationStatus
		/// </summary>
		internal PriorAuthorizationStatusType PriorAuthorizationStatus {
			get {
				return this.GetPriorAuthorizationStatusAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of PriorAuthorizationStatus
		/// </summary>
		// returns minimum count
		internal static int GetPriorAuthorizationStatusMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of PriorAuthorizationStatus
		/// </summary>
		// returns maximum count
		internal static int GetPriorAuthorizationStatusMaxCount() {
			return 1;
		}
		
		/// <summary>
		/// Get the number of PriorAuthorizationStatus
		/// </summary>
		// returns count 
		internal int GetPriorAuthorizationStatusCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		
		/// <summary>
		/// Does PriorAuthorizationStatus exist? 
		/// </summary>
		// returns true if at least one PriorAuthorizationStatus exists
		internal bool HasPriorAuthorizationStatus() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
		}
		
				
		/// <summary>
		/// Create a new PriorAuthorizationStatus
		/// </summary>
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
			return new PriorAuthorizationStatusType();
		}
		
		/// <summary>
		/// Get the PriorAuthorizationStatus at the indexth first child of type {http://www.surescripts.com/messaging}PriorAuthorizationStatus
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new PriorAuthorizationStatusType(curNode.InnerText);
		}

		
		/// <summary>
		/// Get the first PriorAuthorizationStatus
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
			return this.GetPriorAuthorizationStatusAt(0);
		}
		
		
		/// <summary>
		/// Remove the PriorAuthorizationStatusth child of type {http://www.surescripts.com/messaging}PriorAuthorizationStatus
		/// </summary>
		internal void RemovePriorAuthorizationStatusAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
		}
		
		/// <summary>
		/// Remove the first PriorAuthorizationStatus
		/// </summary>
		internal void RemovePriorAuthorizationStatus() {
			this.RemovePriorAuthorizationStatusAt(0);
		}
	
		/// <summary>
		/// Add a PriorAuthorizationStatus
		/// </summary>
		internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
			if (!newValue.IsNull()) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Insert a PriorAuthorizationStatus as the indexth child
		/// </summary>
		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replace the indexth PriorAuthorizationStatus
		/// </summary>
		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}
		///<summary>
		///Minimum count for StructuredSIG
		/// </summary>
		internal static int StructuredSIGMinCount {
			get {
				return 0;
			}
		}
		
		/// </summary>
		/// Maximum count for StructuredSIG
		///</summary>
		internal static int StructuredSIGMaxCount {
			get {
				// int.MaxValue stands for an unbounded count.
				return int.MaxValue;
			}
		}
		
		///<summary>
		/// Accessor for the number of StructuredSIG
		/// </summary>
		internal int StructuredSIGCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
			}
		}
		
		///<summary>
		/// Accessor for the complex element StructuredSIG
		/// </summary>
		internal SIGType StructuredSIG {
			get {
				return this.GetStructuredSIGAt(0);
			}
		}
		
		///<summary>
		/// Get the min count of StructuredSIG
		/// </summary>
		// returns minimum count
		internal static int GetStructuredSIGMinCount() {
			return 0;
		}
		
		/// <summary>
		/// Get the max count of StructuredSIG
		/// </summary>
		// returns maximum count
		internal static int GetStructuredSIGMaxCount() {
			return int.MaxValue;
		}
		
		/// <summary>
		/// Get the number of StructuredSIG
		/// </summary>
		// returns count 
		internal int GetStructuredSIGCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		
		/// <summary>
		/// Does StructuredSIG exist? 
		/// </summary>
		// returns true if at least one StructuredSIG exists
		internal bool HasStructuredSIG() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
		}
		
				
		/// <summary>
		/// Create a new StructuredSIG
		/// </summary>
		internal SIGType NewStructuredSIG() {
			return new SIGType((XmlNode) domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
		}
		
		/// <summary>
		/// Get the StructuredSIG at the indexth first child of type {http://www.surescripts.com/messaging}StructuredSIG
		/// </summary>
		internal SIGType GetStructuredSIGAt(int index) {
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
				throw new System.Xml.XmlException("Out of range");
			return new SIGType((XmlNode) curNode);
		}

		
		/// <summary>
		/// Get the first StructuredSIG
		/// </summary>
		internal SIGType GetStructuredSIG() {
			return this.GetStructuredSIGAt(0);
		}
		
		
		/// <summary>
		/// Remove the StructuredSIGth child of type {http://www.surescripts.com/messaging}StructuredSIG
		/// </summary>
		internal void RemoveStructuredSIGAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
		}
		
		/// <summary>
		/// Remove all StructuredSIG
		/// </summary>
		internal void RemoveStructuredSIG() {
			// Removes all StructuredSIG children, not just the first, unlike the single-occurrence
			// Remove methods.
			while (this.HasStructuredSIG())
				this.RemoveStructuredSIGAt(0);
		}
	
		/// <summary>
		/// Add a StructuredSIG
		/// </summary>
		internal XmlNode AddStructuredSIG(SIGType newValue) {
			// No limit applies, so each call adds another StructuredSIG.
			return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}
		
		/// <summary>
		/// Insert a StructuredSIG as the indexth child
		/// </summary>
		internal void InsertStructuredSIGAt(SIGType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
		
		/// <summary>
		/// Replace the indexth StructuredSIG
		/// </summary>
		internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}
	}
}

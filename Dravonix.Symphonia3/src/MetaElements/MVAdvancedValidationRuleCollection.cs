/*
 * Exposes the rules of an MVAdvancedValidationImpl as a read-only ICollection without holding
 * them. Count, the indexer, CopyTo and the enumerator all call RuleCount and GetRule on the
 * wrapped object at the time of each call. The nested enumerator keeps only a position that starts
 * at -1. MoveNext must therefore come before Current, and Current throws outside 0 to RuleCount-1.
 */
using System;
namespace Dravonix.Symphonia3.MetaElements {
	public sealed class MVAdvancedValidationRuleCollection:System.Collections.ICollection {
		private sealed class MVAdvancedValidationRuleCollectionEnumerator:System.Collections.IEnumerator {
			MVAdvancedValidationImpl advVal;
			int index;

			public void Reset() {
				index=-1;
			}

			public object Current {
				get {
					if (index<0) {
						throw new System.InvalidOperationException("Enumerator is before the first element - call MoveNext()");
					}
					// RuleCount is re-read on each access, so the upper bound follows the wrapped
					// object rather than the count at creation.
					if (index>=advVal.RuleCount) {
						throw new System.InvalidOperationException("Enumerator is after the last element - call Reset()");
					}
					return advVal.GetRule (index);
				}
			}

			/// <summary>
			/// Advances first, then compares: with two rules the calls return true, true, false and
			/// leave index at 2.
			/// </summary>
			public bool MoveNext() {
				return ++index<advVal.RuleCount;
			}

			internal MVAdvancedValidationRuleCollectionEnumerator (MVAdvancedValidationImpl advVal) {
				this.advVal = advVal;
				index = -1;
			}
		}

		MVAdvancedValidationImpl advVal;

		internal MVAdvancedValidationRuleCollection (MVAdvancedValidationImpl advVal) {
			this.advVal = advVal;
		}

		public int Count {
			get {
				return advVal.RuleCount;
			}
		}

		/// <summary>
		/// Reports synchronized; callers may lock on SyncRoot.
		/// </summary>
		public bool IsSynchronized {
			get {
				return true;
			}
		}

		/// <summary>
		/// The collection itself is the lock object.
		/// </summary>
		public object SyncRoot {
			get {
				return this;
			}
		}

		/// <summary>
		/// All checks run before any copying, so a failure writes nothing. An index equal to the
		/// array length is rejected even when Count is 0. Example: Count 3 and a length-5 array:
		/// index 2 passes and fills slots 2 to 4, while index 3 fails because only 2 slots remain.
		/// </summary>
		public void CopyTo (Array array, int index) {
			if (array == null) {
				throw new ArgumentNullException ("array", "array is null");
			}
			if (index < 0) {
				throw new ArgumentOutOfRangeException ("index", index, "index is less than zero: " + index);
			}
			if (array.Rank != 1) {
				throw new ArgumentException ("array", "array is multidimensional");
			}
			if (index >= array.Length) {
				throw new ArgumentException ("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > array.Length - index) {
				throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
			}
			int j = Count;
			for (int i = 0; i < j; i++) {
				array.SetValue (advVal.GetRule (i), index + i);
			}
		}

		/// <summary>
		/// Same checks and order as the Array overload minus the rank test, which a typed
		/// one-dimensional array cannot fail.
		/// </summary>
		public void CopyTo (IMVAdvancedValidationRule[] array, int index) {
			if (array == null) {
				throw new ArgumentNullException ("array", "array is null");
			}
			if (index < 0) {
				throw new ArgumentOutOfRangeException ("index", index, "index is less than zero: " + index);
			}
			if (index >= array.Length) {
				throw new ArgumentException ("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > array.Length - index) {
				throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
			}
			int j = Count;
			for (int i = 0; i < j; i++) {
				array [index + i] = advVal.GetRule (i);
			}
		}

		public System.Collections.IEnumerator GetEnumerator() {
			return new MVAdvancedValidationRuleCollection.MVAdvancedValidationRuleCollectionEnumerator (advVal);
		}

		/// <summary>
		/// No bounds check here; out-of-range indexes are passed straight to GetRule.
		/// </summary>
		public IMVAdvancedValidationRule this [int index] {
			get {
				return advVal.GetRule (index);
			}
		}
	}
}

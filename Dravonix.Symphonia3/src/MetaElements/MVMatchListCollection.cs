/*
 * Wraps an IMVMatchListCollection owner as a read-only ICollection of match-list entries. It calls
 * MatchListEntryCount and GetMatchListEntry on the owner for every request and holds no entries
 * itself. The nested enumerator goes back through this collection's own Count and indexer,
 * starting before the first element at -1.
 */
using System;
namespace Dravonix.Symphonia3.MetaElements {
	public sealed class MVMatchListCollection:System.Collections.ICollection {
		private sealed class MVMatchListCollectionEnumerator:System.Collections.IEnumerator {
			MVMatchListCollection collection;
			int index;

			public void Reset() {
				index=-1;
			}

			public object Current {
				get {
					if (index<0) {
						throw new System.InvalidOperationException("Enumerator is before first element - call MoveNext()");
					}
					// Count is re-read from the owner each time, so the bound follows the owner's
					// current count.
					if (index>=collection.Count) {
						throw new System.InvalidOperationException("Enumerator is after last element - call Reset()");
					}
					return collection [index];
				}
			}

			/// <summary>
			/// Returns false once index reaches Count. Later calls keep increasing index until
			/// Reset puts it back to -1.
			/// </summary>
			public bool MoveNext() {
				return ++index<collection.Count;
			}

			internal MVMatchListCollectionEnumerator (MVMatchListCollection collection) {
				this.collection = collection;
				index = -1;
			}
		}
		IMVMatchListCollection owner;

		internal MVMatchListCollection (IMVMatchListCollection owner) {
			this.owner = owner;
		}

		/// <summary>
		/// Reports synchronized; callers may lock on SyncRoot.
		/// </summary>
		public bool IsSynchronized {
			get {
				return true;
			}
		}

		public int Count {
			get {
				return owner.MatchListEntryCount;
			}
		}

		/// <summary>
		/// Count is read once, before the checks, and used for both the space test and the loop.
		/// Example: Count 2 and a length-4 array: index 3 fails because only 1 slot remains, while
		/// index 2 copies into slots 2 and 3.
		/// </summary>
		public void CopyTo (Array array, int index) {
			int count = Count;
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
			if (count > array.Length - index) {
				throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + count);
			}
			for (int i = 0; i < count; i++) {
				array.SetValue (this [i], index + i);
			}
		}

		/// <summary>
		/// Typed overload for a one-dimensional array, so the rank test is dropped; otherwise it
		/// has the same checks and order as the Array overload.
		/// </summary>
		public void CopyTo (IMVMatchListEntry[] array, int index) {
			int count = Count;
			if (array == null) {
				throw new ArgumentNullException ("array", "array is null");
			}
			if (index < 0) {
				throw new ArgumentOutOfRangeException ("index", index, "index is less than zero: " + index);
			}
			if (index >= array.Length) {
				throw new ArgumentException ("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (count > array.Length - index) {
				throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + count);
			}
			for (int i = 0; i < count; i++) {
				array [index + i] = this [i];
			}
		}

		public object SyncRoot {
			get {
				return this;
			}
		}

		public System.Collections.IEnumerator GetEnumerator() {
			return new MVMatchListCollection.MVMatchListCollectionEnumerator (this);
		}

		/// <summary>
		/// Bounds checking and the on-demand creation of entries happen in the owner's
		/// GetMatchListEntry.
		/// </summary>
		public IMVMatchListEntry this [int index] {
			get {
				return owner.GetMatchListEntry (index);
			}
		}
	}
}

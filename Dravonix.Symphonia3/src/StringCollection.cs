/*
 * Wraps a string array as a read-only ICollection with a bounds-checked indexer. The array is held
 * by reference, so Count, the indexer, CopyTo and the enumerator all see its current contents. The
 * nested enumerator shares the same array, starts at -1 and must be advanced with MoveNext before
 * Current is read.
 */
using System;
namespace Dravonix.Symphonia3 {
	public sealed class StringCollection:System.Collections.ICollection {
		private sealed class StringEnumerator:System.Collections.IEnumerator {
			string [] vals;
			int index;
			public void Reset() {
				index = -1;
			}

			public object Current {
				get {
					// Current throws outside 0 to Length-1, that is, before the first MoveNext and
					// after MoveNext has returned false.
					if (index<0) {
						throw new System.InvalidOperationException ("Enumerator is before first element - call MoveNext()");
					}
					if (index>=vals.Length) {
						throw new System.InvalidOperationException ("Enumerator is after last element - call Reset()");
					}
					return vals [index];
				}
			}

			public bool MoveNext() {
				return ++index<vals.Length;
			}

			internal StringEnumerator (string [] vals) {
				this.vals = vals;
				index = -1;
			}
		}

		string [] vals;

		/// <summary>
		/// Takes the array as given, so later changes by the caller show through this collection.
		/// </summary>
		internal StringCollection (string [] vals) {
			this.vals = vals;
		}

		public int Count {
			get {
				return vals.Length;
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

		public object SyncRoot {
			get {
				return this;
			}
		}

		/// <summary>
		/// Unlike the typed overload, an index at or past the end raises
		/// ArgumentOutOfRangeException. Example: Count 3 and a length-4 array: index 1 copies into
		/// slots 1 to 3, while index 2 fails because only 2 slots remain.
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
				throw new ArgumentOutOfRangeException ("index", index, "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > array.Length - index) {
				throw new ArgumentException ("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + Count);
			}
			int j = Count;
			for (int i = 0; i < j; i++) {
				array.SetValue (vals [i], index + i);
			}
		}

		/// <summary>
		/// Same checks without the rank test, except that an index at the end raises
		/// ArgumentException.
		/// </summary>
		public void CopyTo (string [] array, int index) {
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
				array [index + i] = vals [i];
			}
		}

		public System.Collections.IEnumerator GetEnumerator() {
			return new StringCollection.StringEnumerator (vals);
		}

		/// <summary>
		/// Example: with three strings, index 3 throws with the message "too high: 3 vs 3".
		/// </summary>
		public string this [int index] {
			get {
				if (index < 0) {
					throw new ArgumentOutOfRangeException ("index", index, "Specified index is less than zero");
				}
				if (index >= vals.Length) {
					throw new ArgumentOutOfRangeException ("index", index, "Specified index is too high: " + index + " vs " + vals.Length);
				}
				return vals [index];
			}
		}
	}
}

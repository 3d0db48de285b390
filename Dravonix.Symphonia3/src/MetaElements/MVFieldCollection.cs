using System;
using System.Collections;

// we're going to support the enumerators so we can do a foreach loop.
using System.Collections.Generic;
namespace Dravonix.Symphonia3.MetaElements {

	/// <summary>
	/// This class is a wrapper around a collection of MetaValue Fields. Normally, this is not used 
	/// directly, ie: if you are trying to get its count, use the count property, if you are trying
	/// to access a field use the collection[int index] or FindField(string name).  The main 
	/// purpose of this object is to provide a timesaving implementation of a collection which can be 
	/// used with foreach enumeration.
	/// </summary>
	public sealed class MVFieldCollection : ICollection {
		//this is the owner of our collection.
		private IMVFieldCollection owner;

		/// <summary>
		/// internal constructor, normal ppl cant construct this object.
		/// </summary>
		/// <param name="owner"></param>
		internal MVFieldCollection(IMVFieldCollection owner) {
			// The collection keeps no fields of its own; count, indexing and lookup by name all go
			// to the owner, so it always reflects the owner's current fields.
			this.owner = owner;
		}

		#region Member Functions (ICollection Overrides)
		/// <summary>
		/// This object is synchronized.
		/// </summary>
		public bool IsSynchronized { get { return true; } }

		/// <summary>
		/// The number of fields in the collection (ie: not the number of elements).
		/// </summary>
		public int Count { get { return owner.FieldCount; } }

		/// <summary>
		/// Copies this field collection into an array starting at an offset.
		/// </summary>
		/// <param name="array">Array to pass in to be coppied.</param>
		/// <param name="index">Where to start coppying.</param>
		/// <returns>Nothing.</returns>
		public void CopyTo(Array array, int index) {
			//store the count off so we can range check.
			int count = Count;

			// see if our args are valid.
			if(array == null) {
				throw new ArgumentNullException("array", "array is null");
			}

			//range checking.
			if(index < 0)
			{
				throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
			}

			if(array.Rank != 1)
			{
				throw new ArgumentException("array", "array is multidimensional");
			}

			// Because this check comes before the space check, an empty collection still throws
			// when index equals the array length, even though nothing would be copied.
			if(index >= array.Length)
			{
				throw new ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}

			// Comparing against the space left after index keeps the sum from overflowing; for
			// example, an array of 10 with index 7 leaves room for 3 fields.
			if(count > (array.Length - index))
			{
				throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + count);
			}

			//loop variable.
			int i;

			//Loop through the fields, shoving them into the array.
			for(i = 0; i < count; i++) {
			
				// SetValue lets the runtime check the element type, so an array that cannot hold
				// IMVField throws during the copy and may leave earlier slots already written.
				array.SetValue(this[i], index + i);
			}
		}

		/// <summary>
		/// Copies this field collection into an array starting at an offset.
		/// </summary>
		/// <param name="array">Array to pass in to be coppied.</param>
		/// <param name="index">Where to start coppying.</param>
		/// <returns>Nothing.</returns>
		public void CopyTo(IMVField[] array, int index) {
			//store the count off so we can range check.
			int count = Count;

			// see if our args are valid.
			if(array == null) {
				throw new ArgumentNullException("array", "array is null");
			}

			//range checking.
			if(index < 0) {
				throw new ArgumentOutOfRangeException("index", index, "index is less than zero: " + index);
			}

			// This overload follows the same argument rules as the Array version but needs no rank
			// check, since a typed array always has one dimension.
			if(index >= array.Length) {
				throw new ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}

			if(count > (array.Length - index)) {
				throw new ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (array.Length - index) + " vs " + count);
			}

			//loop variable.
			int i;

			//Loop through the fields, shoving them into the array.
			for(i = 0; i < count; i++) {

				// Each field is fetched from the owner again here, so this copy shows the owner's
				// state at the time of the call.
				array[index + i] = this[i];
			}
		}

		/// <summary>
		/// This is a dummy implementation only, there is no proper support for this, but they wanted
		/// to see it so we provided it.
		/// </summary>
		public object SyncRoot { get { return this; } }
		#endregion Member Functions (ICollection Overrides)

		#region Member Functions (IEnumerable Overrides)
		/// <summary>
		/// This class supports the methods for an enumerator for us to be good college-arey.
		/// </summary>
		private sealed class MVFieldCollectionEnumerator : System.Collections.IEnumerator {
			//variables.
			private MVFieldCollection collection;
			private int                index;

			//constructor..
			internal MVFieldCollectionEnumerator(MVFieldCollection collection) {
				this.collection = collection;
				// Starting at -1 makes the first MoveNext move to field 0; Reset restores the same
				// starting position.
				this.index = -1;
			}
		
			#region Member Functions (IEnumerator Overrides)
			public void Reset()			{ index = -1; }
			public object Current
			{
				get
				{
					if (index < 0)
						throw new InvalidOperationException("Enumerator is before first element - call MoveNext()");
					// Count is read from the owner each time, so if fields are added or removed
					// during enumeration the bounds move with them and no exception reports the
					// change.
					if (index >= collection.Count)
						throw new InvalidOperationException("Enumerator is after last element - call Reset()");

					return collection[index];
				}
			}
			/// <summary>
			/// After the end, each further call keeps increasing index and still returns false
			/// until Reset is called.
			/// </summary>
			public bool MoveNext() { return (++index < collection.Count); }
			#endregion Member Functions (IEnumerator Overrides)
		}

		/// <summary>
		/// Returns an enumerator so that others can use our collection in a foreach statement.
		/// </summary>
		/// <returns></returns>
		public System.Collections.IEnumerator GetEnumerator() {
			// Each call returns a fresh enumerator, so separate foreach loops do not share a
			// position.
			return new MVFieldCollectionEnumerator(this);
		}
		#endregion Member Functions (IEnumerable Overrides)

		#region Properties.
		/// <summary>
		/// Access fields in this collection by index.
		/// </summary>
		public IMVField this[int index] { get { return owner.GetField(index); } }

		/// <summary>
		/// Access the fields in this collection by name.
		/// </summary>
		public IMVField FindField(string name) { return owner.GetField(name); }
		#endregion Properties.
	}
}

using System;
using System.Text;      // StringBuilder
using System.Collections;

using Dravonix.Symphonia3.Definition;
using Dravonix.Symphonia3.MetaElements;

namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// A collection of MVValidationEntries
	/// </summary>
	public sealed class MVValidationEntryCollection : ICollection
	{
		/// <summary>
		/// Holds no entries itself; count, indexing and enumeration all read through to this table.
		/// </summary>
		private MVValidationTableImpl valTable = null;

		internal MVValidationEntryCollection(MVValidationTableImpl valTable)
		{
			this.valTable = valTable;
		}


		/// <summary>
		/// Gets a value indicating the number of validation entries
		/// </summary>
		public int Count
		{
			get { return valTable.EntryCount; }
		}

		/// <summary>
		/// Gets a value indicating whether the MVValidationEntryCollection 
		/// object is synchronized (thread-safe).
		/// </summary>
		public bool IsSynchronized
		{
			get { return true; }
		}

		public object SyncRoot
		{
			get { return this; }
		}

		/// <summary>Copies the array of IMVValidationEntry objects to the end of a one-dimensional
		/// System.Array, starting at a particular System.Array index.</summary>
		/// <param name="array">The System.Array that receives the data.</param>
		/// <param name="index">A 32-bit integer that represents the index in array
		///     at which copying starts.</param>
		/// <exception cref="System.ArgumentNullException">array is a null reference (Nothing
		///     in Visual Basic).</exception>
		/// <exception cref="System.ArgumentOutOfRangeException">index is less than Zero or the
		///     collection is greater than array length minus index.</exception>
		/// <exception cref="System.RankException">The array is multidimensional.</exception>
		/// <exception cref="System.InvalidCastException">The IMVValidationEntry type cannot be
		///     cast automatically to the type of the array target.</exception>
		public void CopyTo(System.Array array, int index)
		{
			if(array == null)
				throw new System.ArgumentNullException("array", "array is null");

			if(index < 0)
				throw new System.ArgumentOutOfRangeException("index",
					index, "index is less than zero: " + index);

			if(array.Rank != 1)
				throw new System.ArgumentException("array", "array is multidimensional");

			// An index equal to the array length is rejected even when the collection is empty, so
			// copying zero entries still needs a valid index.
			if(index >= array.Length)
				throw new System.ArgumentException("index",
					"index is equal to or greater than the length of the array: " +
					index + " vs " + array.Length);

			// Example: Count 3, array length 5, index 3 leaves 2 slots, so it throws before
			// anything is written.
			if(this.Count > (array.Length - index))
				throw new System.ArgumentException("array",
					"There is insufficient space in the array to copy this collection: " +
					(array.Length - index) + " vs " + this.Count);
			
			int toAdd = this.Count;
			int jj;
			// Entries are read from the table at copy time, not from a snapshot.
			for(jj=0; jj<toAdd; jj++)
				array.SetValue(valTable.GetValidationEntry(jj), index+jj);
		}

		/// <summary>
		/// Typed overload with the same checks, minus the rank check that a single-dimension array
		/// never needs.
		/// </summary>
		public void CopyTo(IMVValidationEntry[] array, int index)
		{
			if(array == null)
				throw new System.ArgumentNullException("array", "array is null");

			if(index < 0)
				throw new System.ArgumentOutOfRangeException("index",
					index, "index is less than zero: " + index);

			if(index >= array.Length)
				throw new System.ArgumentException("index",
					"index is equal to or greater than the length of the array: " +
					index + " vs " + array.Length);

			if(this.Count > (array.Length - index))
				throw new System.ArgumentException("array",
					"There is insufficient space in the array to copy this collection: " +
					(array.Length - index) + " vs " + this.Count);
			
			int toAdd = this.Count;
			int jj;
			for(jj=0; jj<toAdd; jj++)
				array[index+jj] = valTable.GetValidationEntry(jj);
		}

		/// <summary>
		/// Returns the MVValidationEntryEnumerator object, which can be used
		/// to enumerate the collection.
		/// </summary>
		/// <returns>The MVValidationEntryEnumerator object</returns>
		public IEnumerator GetEnumerator()
		{
			// Each call returns a new enumerator positioned before the first entry.
			return new MVValidationEntryCollectionEnumerator(valTable);
		}


		/// <summary>
		/// The ValidationEntry indexer
		/// </summary>
		public IMVValidationEntry this[int index]
		{
			get
			{
				return valTable.GetValidationEntry(index);
			}
		}

		/// <summary>
		/// The enumerator for the validation entry collection
		/// </summary>
		private sealed class MVValidationEntryCollectionEnumerator : IEnumerator
		{
			// The validation table
			private MVValidationTableImpl valTable = null;

			// Index pointing to the current validation entry object
			private int index;

			/// <summary>
			/// Reset the iterator
			/// </summary>
			public void Reset()
			{
				// -1 means before the first entry; the first MoveNext moves to 0.
				index = -1;
			}

			/// <summary>
			/// Gets the current MVValidationEntry object. Raises an exception if Reset
			/// has been called and MoveNext has not; or if MoveNext has returned false.
			/// </summary>
			public object Current
			{
				get
				{
					if (index < 0)
						throw new System.InvalidOperationException(
							"Enumerator is before the first element - call MoveNext()");

					// EntryCount is read on every access, so a table that shrinks during
					// enumeration makes Current throw instead of returning a stale entry.
					if (index >= valTable.EntryCount)
						throw new System.InvalidOperationException(
							"Enumerator is after the last element - call Reset()");

					return valTable.GetValidationEntry(index);
				}
			}

			/// <summary>
			/// Moves to the next entry in the collection and returns true. If already at the end of
			/// the collection (or if there are no entries), just returns false.
			/// </summary>
			public bool MoveNext()
			{
				// The index keeps increasing after the end, so Current stays invalid until Reset.
				return (++index < valTable.EntryCount);
			}

			internal MVValidationEntryCollectionEnumerator(MVValidationTableImpl valTable)
			{
				this.valTable = valTable;
				Reset();
			}
	  }
	}
}

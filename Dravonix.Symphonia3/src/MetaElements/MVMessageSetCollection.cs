namespace Dravonix.Symphonia3.MetaElements {
	using System;
	using System.Collections;

	/// <summary>A collection of MessageSets that help define a Message Type on this parser</summary>
	public sealed class MVMessageSetCollection : ICollection {
		private MetaViewerImpl metaViewer;

		/// <summary>Constructor</summary>
		internal MVMessageSetCollection( MetaViewerImpl metaViewer ) {
			this.metaViewer = metaViewer;
		}

		#region ICollection Members

		/// <summary>True if collection is synchronized</summary>
		public bool IsSynchronized {
			get {
				return true;
			}
		}

		/// <summary>The number of elements in this collection</summary>
		public int Count {
			get {
				// Count is read live from the meta viewer, so it reflects the current number of
				// message sets.
				return metaViewer.MessageSetCount;
			}
		}

		/// <summary>Copies the elements of the ICollection to an Array, starting at a particular Array index.</summary>
		/// <param name="array">The one-dimensional Array that is the destination of the elements copied from ICollection. The Array must have zero-based indexing. </param>
		/// <param name="index">The zero-based index in array at which copying begins. </param>
		public void CopyTo(Array array, Int32 index) {
			if( array == null ) {
				throw new ArgumentNullException( "array", "array is null" );
			}
			if( index < 0 ) {
				throw new ArgumentOutOfRangeException( "index", index, "index is less than zero: " + index );
			}
			if( array.Rank != 1 ) {
				throw new ArgumentException( "array is multidimensional", "array" );
			}
			if( index >= array.Length ) {
				throw new ArgumentException( "index is equal to or greater than the length of the array: " + index + " vs " + array.Length, "index" );
			}
			if( this.Count > array.Length - index ) {
				throw new ArgumentException( "There is insufficient space in the array to copy this collection: " + ( array.Length - index ) + " vs " + this.Count, "array" );
			}

			// Count is read once into a local, so the loop bound does not change during the copy.
			int count = this.Count;
			for( int i = 0; i < count; i++ ) {
				array.SetValue( this.metaViewer.GetMessageSet( i ), index + i );
			}
		}

		/// <summary>Copies the elements of the ICollection to an Array, starting at a particular Array index.</summary>
		/// <param name="array">The one-dimensional Array that is the destination of the elements copied from ICollection. The Array must have zero-based indexing. </param>
		/// <param name="index">The zero-based index in array at which copying begins. </param>
		public void CopyTo( IMVMessageSet[] array, Int32 index ) {
			if( array == null ) {
				throw new ArgumentNullException( "array", "array is null" );
			}
			if( index < 0 ) {
				throw new ArgumentOutOfRangeException( "index", index, "index is less than zero: " + index );
			}
			if( index >= array.Length ) {
				throw new ArgumentException( "index is equal to or greater than the length of the array: " + index + " vs " + array.Length, "index" );
			}
			if( this.Count > array.Length - index ) {
				throw new ArgumentException( "There is insufficient space in the array to copy this collection: " + ( array.Length - index ) + " vs " + this.Count, "array" );
			}

			int count = this.Count;
			for( int i = 0; i < count; i++ ) {
				array[index + i] = this.metaViewer.GetMessageSet( i );
			}
		}

		/// <summary>An object that can be used to synchronize access to the ICollection.</summary>
		public Object SyncRoot {
			get {
				return this;
			}
		}

		#endregion

		#region IEnumerable Members

		/// <summary>Returns an enumerator that can iterate through a collection.</summary>
		/// <returns>An IEnumerator that can be used to iterate through the collection. </returns>
		public IEnumerator GetEnumerator() {
			return new MVMessageSetCollectionEnumerator( this.metaViewer );
		}

		/// <summary>Finds the requested message set</summary>
		public IMVMessageSet this[ int index ] {
			get {
				// No bounds check here; out-of-range handling is whatever GetMessageSet does.
				return this.metaViewer.GetMessageSet( index );
			}
		}

		/// <summary>Finds the requested message set</summary>
		public IMVMessageSet FindMessageSet( string name ) {
			return this.metaViewer.GetMessageSet( name );
		}

		#endregion
		
		/// <summary>Enumerator over the message sets of a meta viewer</summary>
		private sealed class MVMessageSetCollectionEnumerator : IEnumerator {
			private MetaViewerImpl metaViewer;
			private int index;

			internal MVMessageSetCollectionEnumerator( MetaViewerImpl metaViewer ) {
				this.metaViewer = metaViewer;
				this.index = -1;
			}

			#region IEnumerator Members

			public void Reset() {
				this.index = -1;
			}

			public Object Current {
				get {
					if( this.index < 0 ) {
						throw new System.InvalidOperationException( "Enumerator is before first element - call MoveNext()" );
					}
					// Compared against the live count, so Current throws if the message sets
					// shrank after MoveNext.
					if( this.index >= this.metaViewer.MessageSetCount ) {
						throw new System.InvalidOperationException( "Enumerator is after last element - call Reset()" );
					}
					return this.metaViewer.GetMessageSet( this.index );
				}
			}

			public bool MoveNext() {
				// Pre-increment moves from -1 to 0 on the first call, so an empty collection
				// returns false at once.
				return ( ++this.index ) < this.metaViewer.MessageSetCount;
			}

			#endregion

		}

	} // class MVMessageSetCollection
} // namespace Dravonix.Symphonia3.MetaElements

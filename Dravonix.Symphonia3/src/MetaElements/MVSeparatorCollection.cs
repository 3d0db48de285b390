namespace Dravonix.Symphonia3.MetaElements {
	using System;
	using System.Collections;
	using Dravonix.Symphonia3.Definition;

	/// <summary>A collection of the separators on a message</summary>
	public sealed class MVSeparatorCollection : ICollection {
		private MVMessageSetImpl msgSet;

		/// <summary>Constructor</summary>
		internal MVSeparatorCollection( MVMessageSetImpl msgSet ) {
			this.msgSet = msgSet;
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
				// Counts every separator type from FIRST to LAST inclusive, e.g. FIRST=0 and
				// LAST=4 gives 5.
				return (int) SeparatorDefn.SeparatorType.LAST - (int) SeparatorDefn.SeparatorType.FIRST + 1;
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
			// Checked before copying so a short array fails up front and is left untouched.
			if( this.Count > array.Length - index ) {
				throw new ArgumentException( "There is insufficient space in the array to copy this collection: " + ( array.Length - index ) + " vs " + this.Count, "array" );
			}

			SeparatorDefn.SeparatorType sep = SeparatorDefn.SeparatorType.FIRST;
			for( ;sep <= SeparatorDefn.SeparatorType.LAST; sep++ ) {
				// The destination slot is index plus the enum value, so this assumes FIRST is zero
				// and the values are contiguous.
				array.SetValue( msgSet.GetSeparator( (SeparatorType) sep ), index + (int) sep );
			}
		}

		/// <summary>Copies the elements of the ICollection to an Array, starting at a particular Array index.</summary>
		/// <param name="array">The one-dimensional Array that is the destination of the elements copied from ICollection. The Array must have zero-based indexing. </param>
		/// <param name="index">The zero-based index in array at which copying begins. </param>
		public void CopyTo( IMVSeparator[] array, Int32 index ) {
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

			SeparatorDefn.SeparatorType sep = SeparatorDefn.SeparatorType.FIRST;
			for( ;sep <= SeparatorDefn.SeparatorType.LAST; sep++ ) {
				array[index + (int) sep] = msgSet.GetSeparator( (SeparatorType) sep );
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
			return new MVSeparatorCollectionEnumerator( msgSet );
		}

		/// <summary>Finds the requested separator</summary>
		public IMVSeparator this[ SeparatorType sep ] {
			get {
				// Values outside FIRST..LAST are rejected because the enum may be cast from any
				// integer.
				if( sep < SeparatorType.FIRST ) {
					throw new System.ArgumentException( "Specified separator is invalid", "sep" );
				}
				if( sep > SeparatorType.LAST ) {
					throw new System.ArgumentException( "Specified separator is invalid", "sep" );
				}
				return msgSet.GetSeparator( sep );
			}
		}

		#endregion
		
		/// <summary>Enumerator over the separators of a message set</summary>
		private sealed class MVSeparatorCollectionEnumerator : IEnumerator {
			private MVMessageSetImpl msgSet;
			private SeparatorDefn.SeparatorType sep;

			internal MVSeparatorCollectionEnumerator( MVMessageSetImpl msgSet ) {
				this.msgSet = msgSet;
				// Starting one before FIRST means MoveNext must be called before Current; this
				// relies on FIRST being zero.
				this.sep = (SeparatorDefn.SeparatorType) ( -1 );
			}

			#region IEnumerator Members

			public void Reset() {
				sep = (SeparatorDefn.SeparatorType) ( -1 );
			}

			public Object Current {
				get {
					if( sep < SeparatorDefn.SeparatorType.FIRST ) {
						throw new System.InvalidOperationException( "Enumerator is before first element - call MoveNext()" );
					}
					if( sep > SeparatorDefn.SeparatorType.LAST ) {
						throw new System.InvalidOperationException( "Enumerator is after last element - call Reset()" );
					}
					return msgSet.GetSeparator( (SeparatorType) sep );
				}
			}

			public bool MoveNext() {
				// Incrementing past LAST leaves sep beyond range, so Current then throws until
				// Reset.
				return ( sep += 1 ) <= SeparatorDefn.SeparatorType.LAST;
			}

			#endregion

		}
	
	} // class MVSeparatorCollection
} // namespace Dravonix.Symphonia3.MetaElements

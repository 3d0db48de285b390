/*
 * Gives read access to a custom primitive type and its character ranges. MVCustomImpl maps some
 * base types onto broader DataType values and builds range wrappers lazily into a cache with one
 * slot per range. MVCharacterRangeCollection and its enumerator hold no ranges themselves. Their
 * Count, indexer, CopyTo and Current calls all go back to MVCustomImpl, so every route returns the
 * same cached wrappers.
 */
using System;
using System.Collections;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MetaElements
{
	// This class is an implementation of IMVCustom. It describes custom
	// primitive field types and gives access to their CharacterRanges.
	internal sealed class MVCustomImpl : IMVCustom
	{
		#region Private Fields

		private Dravonix.Symphonia3.Definition.PrimitiveType m_primitiveType;
		private Dravonix.Symphonia3.Definition.FieldDefn m_field;
		private string regExpr;
		private string name;
		/// <summary>
		/// Wrapper cache, null when the primitive type has no character ranges; CharacterRangeCount
		/// is then 0, so GetCharacterRange throws before it reads the cache.
		/// </summary>
		private MVCharacterRangeImpl[] ranges;
		private MVCharacterRangeCollection m_rangeCollection;
		private MVAllowedSeparators m_allowedSeparators;

		#endregion

		#region Internal - Constructor

		internal MVCustomImpl(Dravonix.Symphonia3.Definition.FieldDefn field, 
			Dravonix.Symphonia3.Definition.PrimitiveType primitiveType)
		{
			if (primitiveType.CharacterRanges != null) 
			{
				ranges = new MVCharacterRangeImpl[primitiveType.CharacterRanges.Count];
			}
			
			m_rangeCollection = new MVCharacterRangeCollection(this);
			
			// Allowed separator set
			m_allowedSeparators = new MVAllowedSeparators(primitiveType.AllowedSeparators);

			m_field = field;
			m_primitiveType = primitiveType;
			name = m_primitiveType.Name;
			regExpr = m_primitiveType.RegExpr;
		}

		#endregion

		#region IMVCustom Members

		public string Name
		{
			get
			{
				return name;
			}
		}

		public string MessageSetName
		{
			get 
			{
				return m_field.msgset.name;
			}
		}

		public MVAllowedSeparators AllowedSeparators
		{
			get
			{
				return m_allowedSeparators;
			}
		}

		/// <summary>
		/// Binary MIME and UU both map to Binary, the Hipaa numeric types to Long and Double, and
		/// QuotedString to String. Every other base type is cast by its numeric value, so the two
		/// enums must keep matching values for those members.
		/// </summary>
		public DataType BaseType
		{
			get
			{
				switch (m_primitiveType.BaseType) {
				case FieldDefn.DataType.BinaryMIME:
				case FieldDefn.DataType.BinaryUU:
					return DataType.Binary;
				case FieldDefn.DataType.HipaaLong:
					return DataType.Long;
				case FieldDefn.DataType.HipaaDouble:
					return DataType.Double;
				case FieldDefn.DataType.QuotedString:
					return DataType.String;
				default:
					return (DataType) m_primitiveType.BaseType;
				}
			}
		}

		public MetaType MetaType
		{
			get
			{
				return MetaType.Field;
			}
		}

		public bool IsValidating
		{
			get
			{
				return !m_primitiveType.NoValidate;
			}
		}

		public string RegularExpression
		{
			get
			{
				return regExpr;
			}
		}

		public bool HasRegularExpression
		{
			get
			{
				// Returns false if the primitive type supplied no expression or an empty one.
				if (regExpr != null && regExpr.Length != 0) return true;
				
				return false;
			}
		}
		public bool IsUsingSpecialEscapeCharacters
		{
			get
			{
				return m_primitiveType.UsingSpecialEscapeCharacters;
			}
		}

		/// <summary>
		/// Valid only when special escape characters are in use; the stored value is cast to
		/// SeparatorType by its number.
		/// </summary>
		public SeparatorType StartEscapeCharacter
		{
			get
			{
				if (!IsUsingSpecialEscapeCharacters) 
				{
					throw new System.InvalidOperationException("Custom type does not use special escape characters");
				}
				return (SeparatorType
					)m_primitiveType.StartEscapeCharacter;
			}
		}

		public SeparatorType EndEscapeCharacter
		{
			get
			{
				if (!IsUsingSpecialEscapeCharacters) 
				{
					throw new System.InvalidOperationException("Custom type does not use special escape characters");
				}
				return (SeparatorType
					)m_primitiveType.EndEscapeCharacter;
			}
		}

		/// <summary>
		/// Read from the primitive type on every call rather than from the cache length.
		/// </summary>
		internal int CharacterRangeCount
		{
			get
			{
				CharacterRanges ranges = m_primitiveType.CharacterRanges;
				if (ranges != null) 
				{
					return ranges.Count;
				}
				return 0;
			}
		}

		/// <summary>
		/// Example: with 3 ranges, index 3 is too high and -1 is below zero. Index 1 builds its
		/// wrapper on the first call, and later calls return that same object.
		/// </summary>
		internal IMVCharacterRange GetCharacterRange(int nIndex)
		{
			int nCount = this.CharacterRangeCount;
			if (nIndex < 0) 
			{
				throw new System.ArgumentOutOfRangeException("nIndex", (object)nIndex, "Specified index " + nIndex + " is less than zero");
			}
			if (nIndex >= nCount) 
			{
				throw new System.ArgumentOutOfRangeException("nIndex", (object)nIndex, "Specified index " + nIndex + " is too high");
			}
			if (ranges[nIndex] == null) 
			{
				CharacterRanges characterRanges =
					m_primitiveType.CharacterRanges;
				ranges[nIndex] = new MVCharacterRangeImpl(characterRanges[nIndex]);
			}
			return ranges[nIndex];
		}

		public MVCharacterRangeCollection CharacterRanges
		{
			get
			{
				return m_rangeCollection;
			}
		}
		#endregion
	}

	public sealed class MVCharacterRangeCollection : ICollection
	{
		#region Private Fields

		private MVCustomImpl custom;

		#endregion

		#region Internal - Constructors

		internal MVCharacterRangeCollection(MVCustomImpl custom)
		{
			this.custom = custom;
		}

		#endregion

		#region ICollection Members

		public int Count
		{
			get
			{
				return custom.CharacterRangeCount;
			}
		}

		public bool IsSynchronized
		{
			get
			{
				return true;
			}
		}

		public object SyncRoot
		{
			get
			{
				return this;
			}
		}

		/// <summary>
		/// Checks run in this order: null array, negative index, multidimensional array, index past
		/// the end, then room for Count items. For example, length 5, index 3 and 3 ranges leave
		/// room for only 2, so it throws. An index equal to the length is rejected even when Count
		/// is 0.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			if (array == null) 
			{
				throw new System.ArgumentNullException("array", "array is null");
			}
			if (index < 0) 
			{
				throw new System.ArgumentOutOfRangeException("index", (object)index, "index is less than zero: " + index);
			}
			if (array.Rank != 1) 
			{
				throw new System.ArgumentException("array", "array is multidimensional");
			}
			if (index >= array.Length) 
			{
				throw new System.ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > ((Array)array).Length - index) 
			{
				throw new System.ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (((Array)array).Length - index) + " vs " + Count);
			}
			int nMaxIndex = Count;
			for (int i = 0; i < nMaxIndex; i++) 
			{
				array.SetValue(custom.GetCharacterRange(i), index + i);
			}
		}

		/// <summary>
		/// Typed overload, so the rank check is not needed; the other checks and the copy loop
		/// match the Array overload.
		/// </summary>
		public void CopyTo(IMVCharacterRange[] array, int index)
		{
			if (array == null) 
			{
				throw new System.ArgumentNullException("array", "array is null");
			}
			if (index < 0) 
			{
				throw new System.ArgumentOutOfRangeException("index", (object)index, "index is less than zero: " + index);
			}
			if (index >= array.Length) 
			{
				throw new System.ArgumentException("index", "index is equal to or greater than the length of the array: " + index + " vs " + array.Length);
			}
			if (Count > ((Array)array).Length - index) 
			{
				throw new System.ArgumentException("array", "There is insufficient space in the array to copy this collection: " + (((Array)array).Length - index) + " vs " + Count);
			}
			int nMaxIndex = Count;
			for (int i = 0; i < nMaxIndex; i++) 
			{
				array[index + i] = custom.GetCharacterRange(i);
			}
		}

		/// <summary>
		/// Each call returns a fresh enumerator positioned before the first range.
		/// </summary>
		public IEnumerator GetEnumerator()
		{
			return new MVCharacterRangeCollectionEnumerator(custom);
		}
		#endregion

		#region MVCharacterRangeCollection Indexors

		public IMVCharacterRange this[int index]
		{
			get
			{
				return custom.GetCharacterRange(index);
			}
		}

		#endregion
		
		#region Private Class - MVCharacterRangeCollectionEnumerator

		/// <summary>
		/// Reads the range count live on every step rather than taking a snapshot.
		/// </summary>
		private sealed class MVCharacterRangeCollectionEnumerator : IEnumerator 
		{
			#region Private Fields

			private MVCustomImpl custom;
			private int index;

			#endregion

			#region IEnumerator Members

			public void Reset()
			{
				index = -1;
			}

			public object Current
			{
				get
				{
					if (index < 0) 
					{
						throw new System.InvalidOperationException("Enumerator is before the first element - call MoveNext()");
					}
					if (index >= custom.CharacterRangeCount) 
					{
						throw new System.InvalidOperationException("Enumerator is after the last element - call Reset()");
					}
					return custom.GetCharacterRange(index);
				}
			}

			/// <summary>
			/// Increments even past the end: with 2 ranges, calls return true, true, then false.
			/// After that, Current throws until Reset moves the index back to -1.
			/// </summary>
			public bool MoveNext()
			{
				return (++index < custom.CharacterRangeCount);
			}

			#endregion

			#region Internal - Constructor
			
			internal MVCharacterRangeCollectionEnumerator(MVCustomImpl custom)
			{
				this.custom = custom;
				index = -1;
			}
			#endregion
		}
		#endregion
	}
}

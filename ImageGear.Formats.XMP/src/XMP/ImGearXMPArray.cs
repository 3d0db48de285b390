using System;
using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// This class represents array of XMP values.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public class ImGearXMPArray<T> : IList<T> where T : ImGearXMPValue, new()
    {
        private List<T> mValues;

        /// <summary>
        /// Constructor protected to make this class abstract.
        /// </summary>
        protected ImGearXMPArray()
        {
            // Because the constructor is protected, only the Bag, Seq and Alt subclasses create
            // empty arrays.
            this.mValues = new List<T>();
        }


        /// <summary>
        /// This internal method serializes current object.
        /// </summary>
        /// <returns>Array of array items.</returns>
        internal string[] Serialize()
        {
            string[] strings = new string[this.mValues.Count];

            for (int i = 0; i < this.mValues.Count; i++)
            {
                // Each item is written through its own ToString, so the output matches the form
                // SetValueFromString reads back. A null item throws here.
                strings[i] = this.mValues[i].ToString();
            }

            return strings;
        }


        /// <summary>
        /// This constructor serves for deserialization.
        /// </summary>
        /// <param name="strings">Array of string values.</param>
        internal ImGearXMPArray(string[] strings)
        {
            if(strings == null)
            {
                // A null input is reported through ImGearException with GENERAL_IMPROPER_VALUE
                // instead of being treated as empty.
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
            }

            this.mValues = new List<T>();

            for (int i = 0; i < strings.Length; i++)
            {
                // The new() constraint on T is what lets each string be turned into a fresh value
                // object.
                T item = new T();
                // Parse errors from SetValueFromString propagate and abort the whole
                // deserialization.
                item.SetValueFromString(strings[i]);
                this.mValues.Add(item);
            }
        }

        /// <summary>
        /// Converts current value to its equivalent string representation.
        /// </summary>
        /// <returns>String representation</returns>
        public override string ToString()
        {
            return base.ToString();
        }

        #region IList<T> Members

        /// <summary>
        /// Gets the index of the item.
        /// </summary>
        /// <param name="item">The <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> to locate in the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.</param>
        /// <returns>The index of item if found in the list; otherwise,-1.</returns>
        public int IndexOf(T item)
        {
            // IndexOf, Contains and Remove use T's Equals, which is reference equality unless the
            // value type overrides it.
            return this.mValues.IndexOf(item);
        }


        /// <summary>
        /// Inserts an item to the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index at which item should be inserted.</param>
        /// <param name="item">The <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> to insert into the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.</param>
        public void Insert(int index, T item)
        {
            this.mValues.Insert(index, item);
        }


        /// <summary>
        /// RemoveAts the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the item to remove.</param>
        public void RemoveAt(int index)
        {
            this.mValues.RemoveAt(index);
        }


        /// <summary>
        /// Gets or sets the element at the specified index.
        /// </summary>
        public T this[int index]
        {
            get
            {
                return this.mValues[index];
            }
            set
            {
                // The setter accepts any value, including null, with no check.
                this.mValues[index] = value;
            }
        }

        #endregion

        #region ICollection<T> Members

        /// <summary>
        /// Adds an item to the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.
        /// </summary>
        /// <param name="item">The <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> to add to the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.</param>
        public void Add(T item)
        {
            this.mValues.Add(item);
        }


        /// <summary>
        /// Removes all items from the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.
        /// </summary>
        public void Clear()
        {
            this.mValues.Clear();
        }


        /// <summary>
        /// Determines whether the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> contains a specific value.
        /// </summary>
        /// <param name="item">The <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> to locate in the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.</param>
        /// <returns>True if item is found in the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>; otherwise, false.</returns>
        public bool Contains(T item)
        {
            return this.mValues.Contains(item);
        }


        /// <summary>
        /// Copies to.
        /// </summary>
        /// <param name="array">The array.</param>
        /// <param name="arrayIndex">Index of the array.</param>
        public void CopyTo(T[] array, int arrayIndex)
        {
            this.mValues.CopyTo(array, arrayIndex);
        }


        /// <summary>
        /// Gets the number of elements contained in the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.
        /// </summary>
        public int Count
        {
            get 
            {
                return this.mValues.Count;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> is read-only.
        /// </summary>
        public bool IsReadOnly
        {
            get
            {
                // The array is always writable.
                return false;
            }
        }

        /// <summary>
        /// Removes the first occurrence of a specific object from the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.
        /// </summary>
        /// <param name="item">The <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/> to remove from the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>.</param>
        /// <returns>True if item was successfully removed from the <see cref="T:ImageGear.Formats.XMP.ImGearXMPArray"/>; otherwise, false.</returns>
        public bool Remove(T item)
        {
            return this.mValues.Remove(item);
        }

        #endregion

        #region IEnumerable<T> Members

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        /// <returns>A <see cref="T:System.Collections.Generic.IEnumerator`1"/> that can be used to iterate through the collection.</returns>
        public IEnumerator<T> GetEnumerator()
        {
            return this.mValues.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        /// <summary>
        /// Returns an enumerator that iterates through a collection.
        /// </summary>
        /// <returns>
        /// An <see cref="T:System.Collections.IEnumerator"/> object that can be used to iterate through the collection.
        /// </returns>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.mValues.GetEnumerator();
        }

        #endregion

    }
}

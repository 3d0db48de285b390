using System;
using System.Collections;


namespace Dravonix.Symphonia3.MetaElements
{
    /// <summary>
    /// Collection of the validation tables of a message set. The tables
    /// are retrieved from the message set on demand.
    /// </summary>
    public sealed class MVValidationTableCollection : ICollection, IEnumerable
    {
        /// <summary>
        /// Holds no tables itself; count, indexing and enumeration all read through to the message
        /// set on every call.
        /// </summary>
        internal MVValidationTableCollection(MVMessageSetImpl msgSet)
        {
            this.msgSet = msgSet;
        }

        #region Implement System.Collections.ICollection

        /// <summary>
        /// See super.
        /// </summary>
        public int Count
        {
            get
            {
                return msgSet.ValidationTableCount;
            }
        }

        /// <summary>
        /// See super.
        /// </summary>
        public bool IsSynchronized 
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// See super.
        /// </summary>
        public Object SyncRoot
        {
            get 
            {
                return this;
            }
        }

        /// <summary>
        /// Copies the validation tables into the array. The array must be
        /// able to hold IMVValidationTable elements.
        /// </summary>
        /// <param name="array">The array to be populated.</param>
        /// <param name="index">The index in 'array' to start copying from.</param>
        public void CopyTo(System.Array array, Int32 index) 
        {
            if (array == null)
                throw new System.ArgumentNullException("array", "array is null");
            if (index < 0) 
                throw new System.ArgumentOutOfRangeException("index", index, 
                    "index is less than zero: " + index);
            if (array.Rank != 1) 
                throw new System.ArgumentException("array is multidimensional", 
                    "array");
            // Rejects index equal to the array length even when the collection is empty, so
            // copying zero tables into a full array still throws.
            if (index >= array.Length)
                throw new System.ArgumentException(
                    "index is equal to or greater than the length of " +
                    "the array: " + index + " vs " + array.Length, "index");
            // Written as a subtraction so index plus Count cannot overflow; with length 5 and
            // index 3, at most 2 tables fit.
            if (Count > array.Length - index)
                throw new System.ArgumentException(
                    "There is insufficient space in the array to " +
                    "copy this collection: " + (array.Length - index) + " vs " +
                    Count, "array");

            // Count is read once so the loop does not query the message set on every pass.
            int count = Count;
            for (int i = 0; i < count; i++)
                array.SetValue(msgSet.GetValidationTable(i), index + i);
        }
        #endregion
        #region Implement strongly-typed CopyTo
        /// <summary>
        /// Copy elements from a collection to a strongly-typed array of
        /// IMVValidationTables.
        /// </summary>
        /// <param name="array">The array to be populated.</param>
        /// <param name="index">The index in 'array' to start copying from.</param>
        public void CopyTo(IMVValidationTable[] array, Int32 index)
        {
            if (array == null)
                throw new System.ArgumentNullException("array", "array is null");
            if (index < 0) 
                throw new System.ArgumentOutOfRangeException("index", index, 
                    "index is less than zero: " + index);
            // Same rules as the untyped CopyTo, without the rank check that a one-dimensional
            // typed array makes unnecessary.
            if (index >= array.Length)
                throw new System.ArgumentException(
                    "index is equal to or greater than the length of " +
                    "the array: " + index + " vs " + array.Length, "index");
            if (Count > array.Length - index)
                throw new System.ArgumentException(
                    "There is insufficient space in the array to " +
                    "copy this collection: " + (array.Length - index) + " vs " +
                    Count, "array");

            int count = Count;
            for (int i = 0; i < count; i++)
                array[index + i] = msgSet.GetValidationTable(i);
        }
        #endregion

        #region Implement System.Collections.IEnumerable
        
        /// <summary>
        /// See super.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            return new MVValidationTableCollectionEnumerator(msgSet);
        }

        #region Special enumerator class

        /// <summary>
        /// This class enumerates over the owning collection:
        /// MyCollectionType collection = new MyCollectionType();
        /// foreach (Object o in collection) 
        /// {
        /// }
        /// The validation tables are retrieved from the message set as the
        /// enumeration proceeds.
        /// </summary>
        private sealed class MVValidationTableCollectionEnumerator : IEnumerator
        {
            internal MVValidationTableCollectionEnumerator(MVMessageSetImpl msgSet)
            {
                this.msgSet = msgSet;
                this.index = -1;
            }

            /// <summary>
            /// Implement System.Collections.IEnumerator
            /// </summary>
            public void Reset()
            {
                index = -1;
            }

            /// <summary>
            /// Implement System.Collections.IEnumerator
            /// </summary>
            public Object Current 
            {
                get
                {
                    if (index < 0)
                        throw new System.InvalidOperationException("Enumerator is before the first element - call MoveNext()");
                    // The count is read again on every access, so a change in the message set's
                    // table count affects the bounds here.
                    if (index >= msgSet.ValidationTableCount) 
                        throw new System.InvalidOperationException("Enumerator is after the last element - call Reset()");
                    return msgSet.GetValidationTable(index);
                }
            }
            
            /// <summary>
            /// Implement System.Collections.IEnumerator
            /// </summary>
            public bool MoveNext() 
            {
                // Index starts at -1, so the first MoveNext moves to table 0; on an empty set it
                // returns false at once.
                index ++;
                return index < msgSet.ValidationTableCount;
            }
            #region Data members

            private MVMessageSetImpl msgSet;
            private int index;

            #endregion
        } 
        #endregion
        #endregion
        #region MV Extensions
        /// <summary>
        /// Searches for a validation table in the message set by name.
        /// </summary>
        public IMVValidationTable FindMessage(String name)
        {
            // Lookup by name is delegated to the message set, which decides matching and what
            // happens when no table has that name.
            return msgSet.GetValidationTable(name);
        }
        /// <summary>
        /// Provides direct subscript (index) access 
        /// </summary>
        public IMVValidationTable this[int index]
        {
            get
            {
                return msgSet.GetValidationTable(index);
            }
        }
        #endregion

        #region Data members
        private MVMessageSetImpl msgSet;
        #endregion
    }

}

using System;
using System.Collections;
namespace Dravonix.Symphonia3.MetaElements
{
    /// <summary>
    /// An <c>MVMessageCollection</c> is a collection containing <see cref="IMVMessage"/> objects - the
    /// collection is set by the <see cref="IMVMessageSet"/> object.  One can use this collection to
    /// enumerate over all objects that are in the parent <c>IMVMessageSet</c> or copy that list. 
    /// </summary>
    /// <remarks>
    /// <c>IMVMessageCollection</c> accessed via the <see cref="IMVMessageSet.MessagesInSet"/> property and
    /// is created on the fly each time a request to it is made.  Do not repeatedly call this property as it
    /// is a somewhat wasteful process.
    /// </remarks>
    public sealed class MVMessageCollection : ICollection
    {
        /// <summary>
        /// Every read goes through this set, so Count, the indexer and the enumerator always
        /// reflect the set as it is at the moment of the call rather than a snapshot.
        /// </summary>
        MVMessageSetImpl msgSet;

        #region ImplementationMethods

        /// <summary>
        /// Only the message set creates this view; msgSet is not checked for null here, so a null
        /// set fails on first use.
        /// </summary>
        internal MVMessageCollection(MVMessageSetImpl msgSet)
        {
            this.msgSet = msgSet;
        }

        #endregion

        #region ICollection Members

        /// <summary>
        /// Number of messages in this collection.
        /// </summary>
        public int Count { get { return msgSet.MessageCount; } }

        /// <summary>
        /// Indicates that the collection is thread safe.
        /// </summary>
        public bool IsSynchronized { get { return true; } }

        /// <summary>
        /// Memory lock object for thread safe access.
        /// </summary>
        public object SyncRoot { get { return msgSet; } }

        /// <summary>
        /// Copy this list into the specified array starting at an index.
        /// </summary>
        /// <param name="array">The array to copy to.  MUST be <see cref="Array"/>[] or
        /// <see cref="IMVMessage"/>[] otherwise the copy will fail.</param>
        /// <param name="index">The starting index.</param>
        public void CopyTo(Array array, int index)
        {
            // Perform boundary checking...
            if (array == null) throw new ArgumentNullException("array","array is null");
            // The checks run before any element is written, so a failing copy leaves the target
            // array untouched.
            if (index < 0) throw new ArgumentOutOfRangeException("index",index,"index is less than zero: "+index);
            if (array.Rank != 1) throw new ArgumentException("array", "array is multidimensional");
            if (index >= array.Length) throw new ArgumentException( "index", "index is equal to or greater than the length of the array: "+index + " vs " +array.Length);
            // Space left is array.Length minus index; with Length 10 and index 7 only 3 slots
            // remain, so a set of 4 messages is rejected.
            if (Count > (array.Length-index)) throw new ArgumentException( "array", "There is insufficient space in the array to copy this collection: "+ (array.Length-index) + " vs " + Count);
            
            // Count is read once, so a set that changes during the loop does not alter how many
            // elements are copied.
            int num = Count;
            // SetValue throws an invalid cast exception when the element type of the array cannot
            // hold the message objects.
            for( int i=0;i<num;i++ ) array.SetValue( this.msgSet.GetMessage(i), index+i);
        }
        /// <summary>
        /// Copy this list into the specified array starting at an index.
        /// </summary>
        /// <param name="array">The array to copy to.  MUST be <see cref="IMVMessage"/>[] otherwise the copy will fail.</param>
        /// <param name="index">The starting index.</param>
        public void CopyTo(IMVMessage[] array, int index)
        {
            // Perform boundary checking...
            if (array == null) throw new ArgumentNullException("array","array is null");
            if (index < 0) throw new ArgumentOutOfRangeException("index",index,"index is less than zero: "+index);
            // An empty collection with index equal to Length is still rejected here, even though
            // nothing would be copied.
            if (index >= array.Length) throw new ArgumentException( "index", "index is equal to or greater than the length of the array: "+index + " vs " +array.Length);
            if (Count > (array.Length-index)) throw new ArgumentException( "array", "There is insufficient space in the array to copy this collection: "+ (array.Length-index) + " vs " + Count);

            int num = Count;
            // The cast runs for every element, so the copy stops at the first message that is not
            // an IMVMessage, leaving earlier slots already written.
            for( int i=0;i<num;i++ ) array[index+i] = (IMVMessage) this.msgSet.GetMessage(i);
        }
        /// <summary>
        /// Get an enumerator for the messages in this set.
        /// </summary>
        /// <returns>The enumerator, which starts before the first element in the collection and 
        /// requires a <code>MoveNext</code> call to move to the first element.</returns>
        public IEnumerator GetEnumerator()
        {
            // Each call returns a new enumerator starting before the first message, so separate
            // enumerations never share a position.
            return new MVMessageCollectionEnumerator (msgSet);
        }

        #endregion

        #region Convinence Implementations

        /// <summary>
        /// As alternative to <see cref="IMVMessageSet.Messages"/> allows to get a message by index.
        /// </summary>
        public IMVMessage this[int index] { get { return msgSet.GetMessage(index); } }

        /// <summary>
        /// Find Message by its exact case sensitive name. If not found, return <b>null</b>.
        /// </summary>
        public IMVMessage FindMessage(string name) { return msgSet.GetMessage(name); }

        #endregion

        #region Internal Class MVMessageCollectionEnumerator

        /// <summary>
        /// This class iterates over each message and provides an IEnumerator implementation.
        /// </summary>
        private sealed class MVMessageCollectionEnumerator : IEnumerator
        {
            /// <summary>
            /// The enumerator reads the live set instead of a copy, so messages added or removed
            /// during enumeration are seen without any version check.
            /// </summary>
            private MVMessageSetImpl msgSet;
            private int index;

            #region IEnumerator Implementation
            
            /// <summary>
            /// Set the enumerator before the begin of collection.  This must be called at least once before
            /// use.
            /// </summary>
            public void Reset() { this.index = -1; }

            /// <summary>
            /// Get the current field or exception if before start of set or passed end of set.
            /// </summary>
            public object Current 
            { 
                get 
                {
                    // An index of -1 means MoveNext has not yet been called, or has been called
                    // only after Reset.
                    if (index < 0) throw new InvalidOperationException( "Enumerator is before the first element - call MoveNext()" );
                    // MessageCount is read again on every access, so a set that shrinks after
                    // MoveNext can make a previously valid Current throw.
                    if( this.index>=this.msgSet.MessageCount) throw new InvalidOperationException( "Enumerator is after the last element - call Reset()" );
                    return msgSet.GetMessage(this.index);
                }
            }

            /// <summary>
            /// Move to the next message in the set and return true unless no more messages are available.
            /// </summary>
            public bool MoveNext() { return (++(this.index)) < msgSet.MessageCount; }
            
            #endregion

            /// <summary>
            /// Initialize this message set iterator to the given block of fields.
            /// </summary>
            internal MVMessageCollectionEnumerator(MVMessageSetImpl msgSet) 
            {
                this.msgSet = msgSet;
                // Starting at -1 makes the first MoveNext land on index 0.
                index = -1;
            }
        }

        #endregion
    }
}

/*
 * Stores values under an optional string key, on top of NameObjectCollectionBase, so entries can
 * be read by position or by key. ValueKeyEnumerator walks the positions from -1 upward. It reads
 * each value through the int indexer, so foreach returns the values rather than the keys.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Runtime.Serialization;

namespace GalraNo.Epm.Collections
{
    /// <summary>
    /// This collection return value can contain a Key/Value pair and Just a value. 
    /// </summary>
    [Serializable()]
    public class ValueKeyCollection : NameObjectCollectionBase
    {

        public ValueKeyCollection()
        {

        }

        /// <summary>
        /// Lets the base class rebuild the entries when an instance is deserialized.
        /// </summary>
        protected ValueKeyCollection(SerializationInfo info, StreamingContext context) : base(info, context)
        {

        }

        /// <summary>
        /// With sKey omitted, the value is stored under a null key. The base class also accepts
        /// repeated keys, so adding the same key twice keeps both entries.
        /// </summary>
        public void Add(object oValue, string sKey = null)
        {
            base.BaseAdd(sKey, oValue);
        }

        public void Clear()
        {
            base.BaseClear();
        }

        public bool ContainsKey(string sKey)
        {
            try
            {
                if (base.BaseGetAllKeys() != null && base.BaseGetAllKeys().Length > 0)
                {
                    // Array.IndexOf uses plain string equality, so a null sKey returns true when
                    // any value was added without a key.
                    return Array.IndexOf(base.BaseGetAllKeys(), sKey) > -1;
                }
                return false;
            }
            finally
            {

            }
        }

        /// <summary>
        /// Replaces the base enumeration, which yields keys, so foreach yields the stored values in
        /// position order.
        /// </summary>
        public override IEnumerator GetEnumerator()
        {
            return new ValueKeyEnumerator(this);
        }


        public object this[int iIndex]
        {
            get { return base.BaseGet(iIndex); }
            set { base.BaseSet(iIndex, value); }
        }

        public object this[string sKey]
        {
            // When several entries share a key, the first one's value is returned.
            get { return base.BaseGet(sKey); }
            set { base.BaseSet(sKey, value); }
        }

        public void Remove(int iIndex)
        {
            base.BaseRemoveAt(iIndex);
        }

        public void Remove(string sKey)
        {
            base.BaseRemove(sKey);
        }

    }

    /// <summary>
    /// The Enumerator used by the ValueKeyCollection class.
    /// </summary>
    [Serializable()]
    public class ValueKeyEnumerator : IEnumerator
    {

        private int iCurrentPosition;
        private ValueKeyCollection moCollection;
        private bool bIsCurrentPositionValid;

        internal ValueKeyEnumerator(ValueKeyCollection oCollection)
        {
            iCurrentPosition = -1;
            moCollection = oCollection;
        }

        public object Current
        {
            get
            {
                if (bIsCurrentPositionValid)
                {
                    return moCollection[iCurrentPosition];
                }
                throw new InvalidOperationException();
            }
        }

        public bool MoveNext()
        {
            // Calling MoveNext past the end keeps incrementing, so checked raises an overflow
            // instead of wrapping to a negative position that would pass the Count test.
            checked
            {
                iCurrentPosition += 1;
            }
            // With two values, positions 0 and 1 are valid, and the third call reaches 2, which
            // ends the loop.
            if (iCurrentPosition >= moCollection.Count)
            {
                bIsCurrentPositionValid = false;
            }
            else
            {
                bIsCurrentPositionValid = true;
            }
            return bIsCurrentPositionValid;
        }

        public void Reset()
        {
            iCurrentPosition = -1;
        }

    }
}

/*
 * Holds a byte array with separate empty and null flags, and leaves parsing and the concrete
 * binary kind to subclasses. Assign copies from another schema value and falls back to the
 * subclass Parse on the source's string form. Equals, GetHashCode and CompareTo work only on the
 * bytes and ignore both flags. Unlike the numeric types, SetNull here does not also mark the value
 * empty, so callers that want both must set both.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
//
//************************************************
//* Base class representing the schema binary types
//************************************************
//

    public abstract class SchemaBinaryBase : ISchemaTypeBinary
    {
        #region constructors ... 
        /// <summary>
        /// Starts as a zero-length array marked empty but not null, so the byte-wise methods can
        /// read Length without a null check.
        /// </summary>
        public SchemaBinaryBase()
        {
            myValue = new byte[0];
            isEmpty = true;
            isNull = false;
        }

        /// <summary>
        /// Copies the array reference, so the new instance and obj share one byte buffer; writing
        /// into it through either one changes both.
        /// </summary>
        public SchemaBinaryBase( SchemaBinaryBase obj )
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        /// <summary>
        /// Stores the caller's array without copying it and marks the value present.
        /// </summary>
        public SchemaBinaryBase(byte[] newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }
        #endregion

        #region properties ... 
        public byte[] Value
        {
            get {return myValue;}
            // Setting a value clears only the empty flag; a null flag set earlier stays as it was.
            set 
            {
                myValue = value;
                isEmpty = false;
            }
        }
        #endregion

        #region public methods ... 
        /// <summary>
        /// A null source marks this value null and empty, and an empty source copies only its null
        /// flag and keeps the current bytes. Another binary shares its array. Anything else goes
        /// through Parse on its string form, and a parse failure is reported as
        /// TypesIncompatibleException.
        /// </summary>
        public void Assign(ISchemaType newvalue)
        {
            if (newvalue == null)
            {
                SetNull(true);
                SetEmpty(true);
            }
            else
                if (newvalue.IsEmpty())
                {
                    SetEmpty(true);
                    SetNull(newvalue.IsNull());
                }
                else
                    if (newvalue is SchemaBinaryBase)
                {
                    SchemaBinaryBase myBin = (SchemaBinaryBase)newvalue;
                    myValue = myBin.Value;
                    isEmpty = myBin.IsEmpty(); 
                }
                else
                {
                    try
                    {
                        Parse(newvalue.ToString());
                    }
                    catch (StringParseException)
                    {
                        throw new TypesIncompatibleException(newvalue, this);
                    }
                }
        }

        /// <summary>
        /// Casts obj to SchemaBinaryBase, so an argument of any other type raises
        /// InvalidCastException.
        /// </summary>
        public int CompareTo(object obj)
        {
            return CompareTo((SchemaBinaryBase)obj);
        }


       
        public bool BoolValue()
        {
            return true;
        }

        public bool IsEmpty()
        {
             return isEmpty;
        }

        public void SetEmpty(bool bIsEmpty)
        {
             isEmpty = bIsEmpty;
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
        }

        public abstract object Clone();
        #endregion

        #region methods ... 
        public abstract EBinaryTypes BinaryType();
        public abstract void Parse(string newvalue);
        /// <summary>
        /// Two values are equal when they hold the same bytes in the same order, whatever their
        /// subclass or flags.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is SchemaBinaryBase))
                return false;
            SchemaBinaryBase localObj = (SchemaBinaryBase)obj;
            if (myValue.Length != localObj.Value.Length)
                return false;
            for (long count = 0; count < myValue.Length; count++)
                if (myValue[count] != localObj.Value[count])
                    return false;
            return true;

        }

        /// <summary>
        /// Uses only the first byte, which equal arrays always share, and a fixed number for a
        /// zero-length array, so it stays consistent with Equals.
        /// </summary>
        public override int GetHashCode()
        {
            if (myValue.Length > 0)
                return myValue[0].GetHashCode();
            return 1243;
        }

        /// <summary>
        /// Lexicographic order: it skips the common prefix, then compares the first differing byte,
        /// or the lengths if one array is a prefix of the other. For {1,5} against {1,3,9} the
        /// prefix ends at index 1, and 5 &gt; 3 gives a positive result. For {1,2,3} against {1,2}
        /// the lengths 3 and 2 decide.
        /// </summary>
        public int CompareTo(SchemaBinaryBase obj)
        {
            long min = 0;
            while (min < myValue.Length && min < obj.Value.Length && myValue[min] == obj.Value[min])
                min++;

            if (min < myValue.Length && min < obj.Value.Length) return myValue[min].CompareTo(obj.Value[min]);
            else
                return myValue.Length.CompareTo(obj.Value.Length);
        }

        #endregion

        #region private methods ... 


        #region private members ... 
        protected bool isEmpty;
        protected bool isNull;
        protected byte[] myValue;
        #endregion
        #endregion
    }
}

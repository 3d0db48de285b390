/*
 * Wraps an int with empty and null flags. Parse reads strings through Convert.ToInt32, Assign
 * takes other schema numbers through their IntValue, and ToString prints nothing for an empty
 * value. Marking the value null also marks it empty, and empty forces the number to 0. Comparison,
 * equality and hashing use only the number, so an empty value acts as 0 there.
 */
namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

//
//************************************************
//* Integer schema type class
//************************************************
//

    public class SchemaInt : ISchemaTypeNumber
    {
        #region constructors ... 
        /// <summary>
        /// Field initializers leave the value empty, so a default instance is empty but not null.
        /// </summary>
        public SchemaInt()
        {
            isNull = false;
        }

        public SchemaInt( SchemaInt obj )
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        public SchemaInt(int newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }

        #endregion
        #region properties ... 

        /// <summary>
        /// Parse sets the flags, so null or "" gives a value that is both empty and null.
        /// </summary>
        public SchemaInt(string newvalue)
        {
            Parse(newvalue);
        }

        public SchemaInt(ISchemaType newvalue)
        {
            Assign(newvalue);
        }

        /// <summary>
        /// An empty value prints as ""; otherwise the number uses the default int formatting.
        /// </summary>
        public override String ToString()
        {
            if (isEmpty) return ""; 
            return myValue.ToString();
        }

        public int Value
        {
            get {return myValue;}
            set 
            {
                myValue = value;
                isEmpty = false;
                isNull = false;
            }
        }
        #endregion

        #region methods ... 
        /// <summary>
        /// Convert.ToInt32 reads with the current culture. Text that is not an integer raises
        /// StringParseException wrapping the FormatException, while a number outside the int range
        /// raises OverflowException unwrapped.
        /// </summary>
        public void Parse(string newvalue)
        {
            if (newvalue == null || newvalue == "")
            {
                myValue = 0;
                isEmpty = true;
                isNull = true;
            }
            else
                try
                {
                    myValue = System.Convert.ToInt32(newvalue); 
                    isEmpty = false;
                    isNull = false;
                }
                catch (System.FormatException ex)
                {
                    throw new StringParseException(ex);
                }
        }

        /// <summary>
        /// An empty source sets this value empty first and then copies its null flag, so a null
        /// source leaves it both null and empty. A number is narrowed through its IntValue, so a
        /// decimal 7.8 becomes 7. Any other non-empty type raises TypesIncompatibleException.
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
                    if (newvalue is ISchemaTypeNumber)
                    {
                        isEmpty = false;
                        isNull = false;
                        myValue = ((ISchemaTypeNumber)newvalue).IntValue(); 
                    }
                    else
                        throw new TypesIncompatibleException(newvalue,this);
        }

        public int CompareTo(object obj)
        {
            // Casts obj to SchemaInt, so an argument of another type raises InvalidCastException.
            return Value.CompareTo((((SchemaInt)obj)).Value); 
        }

        public object Clone()
        {
            return new SchemaInt(Value); 
        }

        public bool BoolValue()
        {
            return (myValue != 0);
        }

        public bool IsEmpty()
        {
             return isEmpty;
        }

        public void SetEmpty(bool bIsEmpty)
        {
             isEmpty = bIsEmpty;
            if (bIsEmpty)
                myValue = 0;
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
            // Setting null cascades to SetEmpty(true), which zeroes the value.
            if (bIsNull) SetEmpty(true); 
        }

        public ENumericTypes NumericType()
        {
            return ENumericTypes.ValueInt;
        }

        public int IntValue()
        {
            return myValue;
        }

        public long LongValue()
        {
            return myValue;
        }

        public double DoubleValue()
        {
            return (double) myValue;
        }

        public decimal DecimalValue()
        {
            return (decimal) myValue;
        }


        #endregion

        #region private methods ... 


        #region private members ... 
        protected int  myValue;
        protected bool isEmpty = true; 
        protected bool isNull = true;
        #endregion
        #endregion
        /// <summary>
        /// The number itself serves as the hash, which matches Equals, since Equals compares only
        /// the number.
        /// </summary>
        public override int GetHashCode()
        {
            return Value;
        }
        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (!(obj is SchemaInt)) return false;
            return Value == ((SchemaInt)obj).Value;
        }
        /// <summary>
        /// Null-safe: two null references are equal and one null is unequal; otherwise the ints are
        /// compared.
        /// </summary>
        public static bool operator ==(SchemaInt obj1, SchemaInt obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return true;
            if ((object)obj1 == null || (object)obj2 == null) return false;
            return obj1.Value == obj2.Value;
        }
        public static bool operator !=(SchemaInt obj1, SchemaInt obj2)
        {
            if ((object)obj1 == null && (object)obj2 == null) return false;
            if ((object)obj1 == null || (object)obj2 == null) return true;
            return obj1.Value != obj2.Value;
        }
    }
}

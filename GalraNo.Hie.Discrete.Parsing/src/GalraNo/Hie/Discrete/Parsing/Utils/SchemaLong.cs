using System;

namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    /// <summary>
    /// A wrapper class for managing SchemaLong variables.
    /// </summary>
    public class SchemaLong : ISchemaTypeNumber
    {
        /// <summary>
        /// A constructor that creates an empty, non-null SchemaLong value.
        /// </summary>
        public SchemaLong()
        {
            // isEmpty keeps its initializer value of true, so the default is an empty value of 0
            // that is marked as set.
            isNull = false;
        }

        /// <summary>
        /// A copy constructor for SchemaLong.
        /// </summary>
        /// <param name="obj">The SchemaLong object to copy.</param>
        public SchemaLong(SchemaLong obj)
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        /// <summary>
        /// A constructor that converts from long to a SchemaLong variable.
        /// </summary>
        /// <param name="newvalue">The new long to set as the new SchemaLong value.</param>
        public SchemaLong(long newvalue)
        {
            myValue = newvalue;
            isEmpty = false;
            isNull = false;
        }

        /// <summary>
        /// A constructor that parses the SchemaLong value from a string variable.
        /// </summary>
        /// <param name="newvalue">The new string representation of the SchemaLong value to be parsed.</param>
        public SchemaLong(string newvalue)
        {
            // Flags come from Parse. A null or empty string gives an empty, unset value.
            Parse(newvalue);
        }

        /// <summary>
        /// A constructor that converts from an ISchemaType into a new SchemaLong value.
        /// </summary>
        /// <param name="newvalue">The new ISchemaType variable to convert into a SchemaLong value.</param>
        public SchemaLong(ISchemaType newvalue)
        {
            Assign(newvalue);
        }

        /// <summary>
        /// Sets/retrieves the underlying object.
        /// </summary>
        public long Value
        {
            set
            {
                myValue = value;
                isEmpty = false;
                isNull = false;
            }
            get
            {
                return myValue;
            }
        }

        /// <summary>
        /// Parses the string representation of a SchemaLong value.
        /// </summary>
        /// <param name="newvalue">The string representation of a SchemaLong value to be parsed.</param>
        public void Parse(string newvalue)
        {
            // A null or "" input is treated as both empty and unset, with the value forced to 0.
            if (string.IsNullOrEmpty(newvalue))
            {
                myValue = 0;
                isEmpty = true;
                isNull = true;
                return;
            }

            try
            {
                // A FormatException is wrapped in StringParseException. An OverflowException, for
                // example from "9223372036854775808", is not caught and propagates unchanged.
                myValue = Convert.ToInt64 (newvalue);
                isEmpty = false;
                isNull = false;
            }
            catch (FormatException e)
            {
                throw new StringParseException(e);
            }
        }

        /// <summary>
        /// Assigns a given ISchemaType value to the current SchemaLong value.
        /// </summary>
        /// <param name="newvalue">The new ISchemaType to be assigned to the current SchemaLong value.</param>
        public void Assign(ISchemaType newvalue)
        {
            // A null source makes this value unset, which also makes it empty with a value of 0.
            if (newvalue == null)
            {
        	    SetNull(true);
                SetEmpty(true);
                return;
            }

            // The isNull value of the new variable matters.
            if (newvalue.IsEmpty())
            {
                // An empty source copies that source's null flag, so an empty value can still be
                // marked as set.
                myValue = 0;
                SetNull(newvalue.IsNull());
                SetEmpty(true);
                return;
            }

            // Assuming a valid initial state, the new value handles the isNull value.
            if (newvalue is ISchemaTypeNumber)
            {
                isEmpty = false;
                isNull = false;
                // Any numeric schema type is accepted through LongValue, which may narrow
                // fractional or wider values.
                myValue = ((ISchemaTypeNumber)newvalue).LongValue();
                return;
            }

            // Non-empty sources that are not numbers are rejected.
            throw new TypesIncompatibleException(newvalue, this);
        }

        /// <summary>
        /// Converts a SchemaLong object to a string.
        /// </summary>
        /// <returns>A string that represents the SchemaLong object.</returns>
        public override string ToString()
        {
            // An empty value prints as "", which Parse reads back as empty and unset.
            if (isEmpty)
                return "";

            return myValue.ToString();
        }

        /// <summary>
        /// A custom comparison function.
        /// </summary>
        /// <param name="obj">A SchemaLong or compatible type instance to compare with.</param>
        /// <returns>An int that describes the comparison result.</returns>
        public int CompareTo(object obj)
        {
            // Compares only the stored numbers and ignores the empty and null flags. An argument
            // that is not a SchemaLong throws InvalidCastException.
            return Value.CompareTo(((SchemaLong)obj).Value);
        }

        /// <summary>
		/// Creates an exact copy of a SchemaLong variable.
        /// </summary>
        /// <returns>The cloned instance of the SchemaLong value.</returns>
        public object Clone()
        {
            // Copies only the number, so the clone is always non-empty and set.
            return new SchemaLong(Value);
        }

        /// <summary>
        /// Converts the SchemaLong value to a boolean.
        /// </summary>
        /// <returns>A boolean converted from the SchemaLong value.</returns>
        public bool BoolValue()
        {
            return (myValue != 0);
        }
        /// <summary>
        /// Checks whether the SchemaLong object has an empty value or not.
        /// </summary>
        /// <returns>True if the SchemaLong value is empty, false otherwise.</returns>
        public bool IsEmpty()
        {
            return isEmpty;
        }

        /// <summary>
        /// Sets the SchemaLong object as empty if true.
        /// </summary>
        /// <param name="bIsEmpty">True to set the SchemaLong as empty, false otherwise.</param>
        public void SetEmpty(bool bIsEmpty)
        {
            // Clearing empty leaves the null flag and the value unchanged.
            isEmpty = bIsEmpty;
            if (bIsEmpty)
                myValue = 0;
        }

        /// <summary>
        /// Checks to see if the SchemaLong value has been set or not.
        /// </summary>
        /// <returns>True if the SchemaLong value has not been set, false otherwise.</returns>
        public bool IsNull()
        {
            return isNull;
        }

        /// <summary>
        /// Sets the SchemaLong as set or unset.
        /// </summary>
        /// <param name="bIsNull">True to set the SchemaLong object as unset (null), false otherwise.</param>
        public void SetNull(bool bIsNull)
        {
            // Marking a value unset also makes it empty with a value of 0. Clearing null does not
            // clear empty.
            isNull = bIsNull;
            if (bIsNull)
                SetEmpty(true);
        }

        /// <summary>
        /// Returns the numeric type of the SchemaLong value.
        /// </summary>
        /// <returns>The ENumericTypes type value corresponding to the SchemaLong value's numeric type.</returns>
        public ENumericTypes NumericType()
        {
            return ENumericTypes.ValueLong;
        }

        /// <summary>
        /// Converts the SchemaLong value to an integer.
        /// </summary>
        /// <returns>An int that represents the value in the SchemaLong object.</returns>
        public int IntValue()
        {
            // The cast keeps the low 32 bits, for example 4294967297 becomes 1.
            return (int)myValue;
        }

        /// <summary>
        /// Converts the SchemaLong value to a long.
        /// </summary>
        /// <returns>A long that represents the value in the SchemaLong object.</returns>
        public long LongValue()
        {
            return myValue;
        }

        /// <summary>
        /// Converts the SchemaLong value to a double.
        /// </summary>
        /// <returns>A double that represents the value in the SchemaLong object.</returns>
        public double DoubleValue()
        {
            return myValue;
        }

        /// <summary>
        /// Converts the SchemaLong value to a decimal.
        /// </summary>
        /// <returns>A decimal that represents the value in the SchemaLong object.</returns>
        public Decimal DecimalValue()
        {
            return myValue;
        }

        /// <summary>
        /// Gets the hash code for a SchemaLong value.
        /// </summary>
        /// <returns>The SchemaLong's hash code.</returns>
        public override int GetHashCode()
        {
            // Truncates in the same way as IntValue. Values equal under Equals still hash alike.
            return (int)Value;
        }

        /// <summary>
        /// Determines if two objects are equal.
        /// </summary>
        /// <param name="obj">The object to compare to instance of this SchemaLong object.</param>
        /// <returns>True if the object is equal and false otherwise.</returns>
        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;
            
            if (!(obj is SchemaLong))
                return false;

            // Only the numbers are compared, so an empty value equals an explicit 0.
            return Value == ((SchemaLong)obj).Value;
        }

        /// <summary>
        /// Determines the equality of two SchemaLong objects reference.
        /// </summary>
        /// <param name="obj1">The first object to compare/</param>
        /// <param name="obj2">The second object to compare/</param>
        /// <returns>True if the objects are equal and false otherwise.</returns>
        public static bool operator == (SchemaLong obj1, SchemaLong obj2) 
        {
            // The casts to object avoid calling this operator recursively on null checks.
            if ((object)obj1 == null && (object)obj2 == null)
				return true;
            if ((object)obj1 == null || (object)obj2 == null)
				return false;
            return 	obj1.Value == obj2.Value;
        }

        /// <summary>
        /// Determines the inequality of two SchemaLong objects reference.
        /// </summary>
        /// <param name="obj1">The first object to compare/</param>
        /// <param name="obj2">The second object to compare/</param>
        /// <returns>True if the objects are not equal and false otherwise.</returns>
        public static bool operator != (SchemaLong obj1, SchemaLong obj2) 
        {
            if ((object)obj1 == null && (object)obj2 == null)
				return false;
            if ((object)obj1 == null || (object)obj2 == null)
				return true;
            return 	!(obj1.Value == obj2.Value);
        }
    
        /// <summary>
        /// The value that corresponds to the SchemaLong object.
        /// </summary>
        protected long myValue;

        /// <summary>
        /// Whether the SchemaLong object is empty or not.
        /// </summary>
        protected bool isEmpty = true;

        /// <summary>
        /// Whether the value of SchemaLong type has been left unset.
        /// </summary>
        protected bool isNull = true;
    }
}

namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* Boolean schema type class
    //************************************************
    //

    public class SchemaBoolean : ISchemaType
    {
        #region constructors ...
        /// <summary>
        /// A new instance is false, empty but not null.
        /// </summary>
        public SchemaBoolean()
        {
            isNull = false;
        }

        public SchemaBoolean(SchemaBoolean obj)
        {
            myValue = obj.myValue;
            isEmpty = obj.isEmpty;
            isNull = obj.isNull;
        }

        public SchemaBoolean(bool newvalue)
        {
            Value = newvalue;
        }

        public SchemaBoolean(string newvalue)
        {
            Parse(newvalue);
        }
        #endregion

        #region properties ...
        public bool Value
        {
            get { return myValue; }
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
        /// Accepts the schema's lexical forms "true", "false", "1" and "0" (surrounding blanks
        /// ignored). Null gives a null value and "" an empty one.
        /// </summary>
        public void Parse(string newvalue)
        {
            if (newvalue == null)
            {
                myValue = false;
                isEmpty = true;
                isNull = true;
                return;
            }
            string s = newvalue.Trim();
            if (s.Length == 0)
            {
                myValue = false;
                isEmpty = true;
                isNull = false;
                return;
            }
            if (s == "true" || s == "1")
                myValue = true;
            else if (s == "false" || s == "0")
                myValue = false;
            else
                throw new StringParseException(newvalue + " cannot be converted to a boolean value", 0);
            isEmpty = false;
            isNull = false;
        }

        public override string ToString()
        {
            if (isEmpty) return "";
            return myValue ? "true" : "false";
        }

        public int CompareTo(object obj)
        {
            return myValue.CompareTo(((SchemaBoolean)obj).myValue);
        }

        public object Clone()
        {
            return new SchemaBoolean(this);
        }

        public bool BoolValue()
        {
            return myValue;
        }

        public bool IsEmpty()
        {
            return isEmpty;
        }

        public void SetEmpty(bool bIsEmpty)
        {
            isEmpty = bIsEmpty;
            if (bIsEmpty)
                myValue = false;
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
            if (bIsNull) SetEmpty(true);
        }

        public override int GetHashCode()
        {
            return myValue.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SchemaBoolean)) return false;
            return myValue == ((SchemaBoolean)obj).myValue;
        }
        #endregion

        #region private members ...
        protected bool myValue;
        protected bool isEmpty = true;
        protected bool isNull = true;
        #endregion
    }
}

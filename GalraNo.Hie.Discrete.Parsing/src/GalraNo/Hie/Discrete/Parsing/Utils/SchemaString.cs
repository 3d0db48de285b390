namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* String schema type class
    //************************************************
    //

    public class SchemaString : ISchemaType
    {
        #region constructors ...
        /// <summary>
        /// A new instance holds "" and is empty but not null.
        /// </summary>
        public SchemaString()
        {
            myValue = "";
            isNull = false;
        }

        public SchemaString(SchemaString obj)
        {
            myValue = obj.myValue;
            isNull = obj.isNull;
        }

        /// <summary>
        /// A null string (a node that is not there) gives a null value.
        /// </summary>
        public SchemaString(string newvalue)
        {
            Parse(newvalue);
        }

        public SchemaString(ISchemaType newvalue)
        {
            Assign(newvalue);
        }
        #endregion

        #region properties ...
        public string Value
        {
            get { return myValue; }
            set
            {
                myValue = value;
                isNull = value == null;
            }
        }
        #endregion

        #region methods ...
        public void Parse(string newvalue)
        {
            myValue = newvalue;
            isNull = newvalue == null;
        }

        public void Assign(ISchemaType newvalue)
        {
            if (newvalue == null || newvalue.IsNull())
            {
                myValue = null;
                isNull = true;
            }
            else
            {
                myValue = newvalue.ToString();
                isNull = false;
            }
        }

        public override string ToString()
        {
            return myValue ?? "";
        }

        public int CompareTo(object obj)
        {
            return string.CompareOrdinal(ToString(), obj == null ? null : obj.ToString());
        }

        public virtual object Clone()
        {
            return new SchemaString(this);
        }

        /// <summary>
        /// Any text is true; only an empty value is false.
        /// </summary>
        public bool BoolValue()
        {
            return !IsEmpty();
        }

        public bool IsEmpty()
        {
            return string.IsNullOrEmpty(myValue);
        }

        public void SetEmpty(bool bIsEmpty)
        {
            if (bIsEmpty)
                myValue = "";
        }

        public bool IsNull()
        {
            return isNull;
        }

        public void SetNull(bool bIsNull)
        {
            isNull = bIsNull;
            if (bIsNull)
                myValue = null;
        }

        public override int GetHashCode()
        {
            return ToString().GetHashCode();
        }

        public override bool Equals(object obj)
        {
            if (!(obj is SchemaString)) return false;
            return ToString() == obj.ToString();
        }
        #endregion

        #region private members ...
        protected string myValue;
        protected bool isNull;
        #endregion
    }
}

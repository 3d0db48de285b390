namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* base64Binary schema type class
    //************************************************
    //

    public class SchemaBase64Binary : SchemaBinaryBase
    {
        public SchemaBase64Binary()
        {
        }

        public SchemaBase64Binary(SchemaBase64Binary obj)
            : base(obj)
        {
        }

        public SchemaBase64Binary(byte[] newvalue)
            : base(newvalue)
        {
        }

        /// <summary>
        /// Null gives a null value, "" an empty one; other text is decoded from base64.
        /// </summary>
        public SchemaBase64Binary(string newvalue)
        {
            Parse(newvalue);
        }

        public override void Parse(string newvalue)
        {
            if (newvalue == null)
            {
                myValue = new byte[0];
                isEmpty = true;
                isNull = true;
                return;
            }
            if (newvalue.Trim().Length == 0)
            {
                myValue = new byte[0];
                isEmpty = true;
                isNull = false;
                return;
            }
            try
            {
                myValue = Convert.FromBase64String(newvalue.Trim());
            }
            catch (FormatException ex)
            {
                throw new StringParseException(ex);
            }
            isEmpty = false;
            isNull = false;
        }

        public override string ToString()
        {
            if (isEmpty || myValue == null) return "";
            return Convert.ToBase64String(myValue);
        }

        public override EBinaryTypes BinaryType()
        {
            return EBinaryTypes.Base64;
        }

        public override object Clone()
        {
            return new SchemaBase64Binary(this);
        }
    }
}

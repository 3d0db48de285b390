namespace GalraNo.Hie.Discrete.Parsing.Utils
{
    using System;

    //
    //************************************************
    //* Interfaces and kinds shared by the schema value types
    //************************************************
    //

    /// <summary>
    /// A value read from or written to the XML tree: it can be empty (no text) or null (no node).
    /// </summary>
    public interface ISchemaType : IComparable, ICloneable
    {
        bool BoolValue();
        bool IsEmpty();
        void SetEmpty(bool bIsEmpty);
        bool IsNull();
        void SetNull(bool bIsNull);
    }

    public enum ENumericTypes
    {
        ValueInt,
        ValueLong,
        ValueDecimal,
        ValueDouble
    }

    public interface ISchemaTypeNumber : ISchemaType
    {
        ENumericTypes NumericType();
        int IntValue();
        long LongValue();
        double DoubleValue();
        decimal DecimalValue();
    }

    public enum EBinaryTypes
    {
        Base64
    }

    public interface ISchemaTypeBinary : ISchemaType
    {
        EBinaryTypes BinaryType();
    }

    public enum ECalendarTypes
    {
        DateTime,
        Date,
        Time
    }

    public interface ISchemaTypeCalendar : ISchemaType
    {
        ECalendarTypes CalendarType();
        SchemaDateTime DateTimeValue();
        SchemaDate DateValue();
        SchemaTime TimeValue();
    }
}

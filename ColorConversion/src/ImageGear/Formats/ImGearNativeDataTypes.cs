// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// Native data types of metadata values (sizes in ImGearNativeDataTypeHelper).
    /// </summary>
    public enum ImGearNativeDataTypes
    {
        UNKNOWN,
        INT8,
        UINT8,
        INT16,
        UINT16,
        INT32,
        UINT32,
        BOOL,
        STRING,
        RATIONAL_INT32,
        RATIONAL_UINT32,
        FLOAT,
        DOUBLE,
        RAW_DATA,
        INT64,
        UINT64,
        // Named by 187's metadata serializer (new value).
        TypeInt24,
    }
}

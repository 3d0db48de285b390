/*
 * Looks up the size in bytes of one value of a native metadata data type. The table pairs each
 * type with its size. GetValueSize scans the table in order and stops at the first match,
 * returning 0 for a type that is not listed.
 */
namespace ImageGear.Formats
{
	/// <summary>
	/// Helper class for ImGearMetadataNative.
	/// </summary>
	public class ImGearNativeDataTypeHelper
	{
		private struct TypeInfo {
			public ImGearNativeDataTypes TypeID;
			public int Size;
			public TypeInfo(ImGearNativeDataTypes typeID, int size) {
				TypeID = typeID;
				Size = size;
			}

		}
		/// <summary>
		/// UNKNOWN, STRING and RAW_DATA count as 1; the two rational types take 8, two 32-bit
		/// parts.
		/// </summary>
		private static TypeInfo[] _type_info = new TypeInfo[] {
			new TypeInfo(ImGearNativeDataTypes.UNKNOWN, 1),
			new TypeInfo(ImGearNativeDataTypes.INT8, 1),
			new TypeInfo(ImGearNativeDataTypes.UINT8, 1),
			new TypeInfo(ImGearNativeDataTypes.INT16, 2),
			new TypeInfo(ImGearNativeDataTypes.UINT16, 2),
			new TypeInfo(ImGearNativeDataTypes.INT32, 4),
			new TypeInfo(ImGearNativeDataTypes.UINT32, 4),
			new TypeInfo(ImGearNativeDataTypes.BOOL, 4),
			new TypeInfo(ImGearNativeDataTypes.STRING, 1),
			new TypeInfo(ImGearNativeDataTypes.RATIONAL_INT32, 8),
			new TypeInfo(ImGearNativeDataTypes.RATIONAL_UINT32, 8),
			new TypeInfo(ImGearNativeDataTypes.FLOAT, 4),
			new TypeInfo(ImGearNativeDataTypes.DOUBLE, 8),
			new TypeInfo(ImGearNativeDataTypes.RAW_DATA, 1),
			new TypeInfo(ImGearNativeDataTypes.INT64, 8),
			new TypeInfo(ImGearNativeDataTypes.UINT64, 8),
		};

		public static int GetValueSize(ImGearNativeDataTypes typeId)
		{
			int res = 0;
			foreach(TypeInfo elem in _type_info) {
				if (elem.TypeID == typeId) {
					res = elem.Size;
					break;
				}
			}
			return res;
		}
	}
}

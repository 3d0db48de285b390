/*
 * Defines the internal TWAIN item type codes and the query flag bits.
 */
namespace ImageGear
{
	namespace TWAIN
	{
		/// <summary>
		/// Each value is written into a container's ItemType field, then read back to choose item
		/// sizes and marshaling.
		/// </summary>
		internal enum TwainItemType
		{
			TW_INT8		= 0,
			TW_INT16	= 1,
			TW_INT32	= 2,
			TW_UINT8	= 3,
			TW_UINT16	= 4,
			TW_UINT32	= 5,
			TW_BOOL		= 6,
			TW_FIX32	= 7,
			TW_FRAME	= 8,
			TW_STR32	= 9,
			TW_STR64	= 10,
			TW_STR128	= 11,
			TW_STR255	= 12,
			TW_STR1024	= 13,
			TW_UNI512	= 14
		}

		/// <summary>
		/// Each flag is a separate bit, so flags can be combined with OR; for example, 0x1 | 0x4
		/// gives 0x5.
		/// </summary>
		internal enum TwainQueryFlags : uint
		{
			TW_DEFAULT		= 0x1,
			TW_CURRENT		= 0x2,
			TW_SUPPORTED	= 0x4,
		}
	}
}

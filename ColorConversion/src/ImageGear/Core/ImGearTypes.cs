/*
 * Defines small internal enums for byte order, seek origin, primitive sizes in bytes, and stream
 * access, mode and sharing.
 */
namespace ImageGear.Core
{
	internal enum IGByteOrder
	{
		LITTLE_ENDIAN,
		BIG_ENDIAN,
		/// <summary>
		/// Intel has the same value as LITTLE_ENDIAN, so the two compare equal.
		/// </summary>
		Intel = LITTLE_ENDIAN
	}

	internal enum IGSeekOrigin
	{
		BEGIN,
		CURRENT,
		END
	}

	internal enum IGSizeOf
	{
		BYTE = 1,
		SHORT = 2,
		INT = 4,
		LONG = 8,
		FLOAT = 4,
		DOUBLE = 8
	}

	internal enum IGStreamAccess
	{
		READ = 1,
		WRITE = 2,
		/// <summary>
		/// READWRITE is READ and WRITE combined: 1 | 2 = 3.
		/// </summary>
		READWRITE = 3
	}

	internal enum IGStreamMode
	{
		CREATE = 2,
		OPEN = 3,
		APPEND = 6
	}

	internal enum IGStreamShare
	{
		NONE,
		READ,
		WRITE,
		READWRITE
	}
}

using System;

namespace Dravonix.Symphonia3
{
	/// <summary>
	/// The SeparatorType enumeration defines the different types of separators.
	/// </summary>
	public enum SeparatorType
	{
		// Standard separators
		FIRST		= 0,
		/// <summary>
		/// Indicates segment separator
		/// </summary>
		Segment		= 0,
		/// <summary>
		/// Indicates repeat separator
		/// </summary>
		Repeat		= 1,
		/// <summary>
		/// Indicates null separator
		/// </summary>
		Null		= 2,
		/// <summary>
		/// Indicates decimal separator
		/// </summary>
		Decimal		= 3,
		/// <summary>
		/// Indicates filler separator
		/// </summary>
		Filler		= 4,

		/// <summary>
		/// Indicates field separator numbered 1
		/// </summary>
		Field1		= 5,
		/// <summary>
		/// Indicates field separator numbered 2
		/// </summary>
		Field2		= 6,
		/// <summary>
		/// Indicates field separator numbered 3
		/// </summary>
		Field3		= 7,
		/// <summary>
		/// Indicates field separator numbered 4
		/// </summary>
		Field4		= 8,
		/// <summary>
		/// Indicates field separator numbered 5
		/// </summary>
		Field5		= 9,

		/// <summary>
		/// Indicates user defined separator numbered 1
		/// </summary>
		User1		= 10,
		/// <summary>
		/// Indicates user defined separator numbered 2
		/// </summary>
		User2		= 11,
		/// <summary>
		/// Indicates user defined separator numbered 3
		/// </summary>
		User3		= 12,
		/// <summary>
		/// Indicates user defined separator numbered 4
		/// </summary>
		User4		= 13,
		/// <summary>
		/// Indicates user defined separator numbered 5
		/// </summary>
		User5		= 14,


		// Special Separators
		/// <summary>
		/// no separator (just concatenates adjacent elements must be fixed width)
		/// </summary>
		String		= 17,
		/// <summary>
		/// separated by start/end message markers
		/// </summary>
		Message		= 18,
		/// <summary>
		/// separated by group separator start/end group separator markers
		/// </summary>
		Group		= 19,
		/// <summary>
		/// FIRST and LAST bound the range 0 to 19 and alias Segment and Group. Values 15 and 16
		/// have no member, so a loop from FIRST to LAST also visits two unnamed values.
		/// </summary>
		LAST		= 19,
		/// <summary>
		/// Last separator whose value can be read or set (the data separators Segment to User5).
		/// </summary>
		Data		= User5,
		/// <summary>
		/// Carriage-return separator, the highest value of the definition's separator types.
		/// </summary>
		_RET		= 21,
		/// <summary>
		/// Number of separator slots, one per definition separator type.
		/// </summary>
		MAX_SEPARATOR	= 22
	};
}

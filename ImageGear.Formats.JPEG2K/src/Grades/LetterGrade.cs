/*
 * Defines an internal enumeration of six values, numbered zero through five.
 */
namespace Grades {
    internal enum LetterGrade {
		/// <summary>
		/// Alpha is zero, so it is the default for an unassigned LetterGrade.
		/// </summary>
		Alpha = 0
		, Bravo = 1
		, Charlie = 2
		, Delta = 3
		, Echo = 4
		, Foxtrot = 5
	}
}

/*
 * Supplies the fixed English descriptions of validation errors as one static array shared by all
 * callers; the class is abstract with a protected constructor, so it serves only as a holder for
 * that array.
 */
using System;

namespace Dravonix.Symphonia3
{
abstract class ErrorCodeDescriptions
{
	protected  ErrorCodeDescriptions()
	{
	}

	/// <summary>
	/// Descriptions are looked up by error code minus 1001, so the first belongs to code 1001; e.g.
	/// code 1014 gives index 13, "Field value not found in validation table". A description's
	/// position must therefore line up with its ErrorCode value. The last element is null, so the
	/// code that maps to it gets no description.
	/// </summary>
	internal static readonly String[] errorCodeDescriptions = new String[] 
		{"Required segment missing",
		 "Required group missing",
		 "Unknown segment, ignored",
		 "Unexpected segment, ignored",
		 "Failed to parse embedded message",
		 "Required field missing",
		 "Field too short",
		 "Field too long",
		 "Extra data found after field",
		 "Extra data found after composite",
		 "Specified field count does not match actual count",
		 "Field value does not match regular expression",
		 "Field too long, truncated",
		 "Field value not found in validation table",
		 "Invalid character(s) in field",
		 "Not enough messages",
		 "Too many messages",
		 "Not enough repeats",
		 "Too many repeats",
		 "Repeat separator not defined, only first will be output",
		 "Only one item allowed in choice group",
		 "Extra data found after segment",
		 "Message Item Match-List failed to match correctly",
		 "Paired Syntax Rule Violated",
		 "Conditional Syntax Rule Violated",
		 "Conditional List Syntax Rule Violated",
		 "Required Syntax Rule Violated",
		 "Exclusive Syntax Rule Violated",
		 "Not enough message items in unordered group",
		 "Too many message items in unordered group",
		 "Array has less than minimum items",
		 "Array has more than maximum items",
		 "Array separator not defined, only first will be output",
		 "Field value violates validation regular expression",
		 "Situational Rule Violated",
		 "Required According to Situational Rule",
		 "Validation Equation Match Violated",
		 "Field Not Found In NVPairSegment",
		 "No Field Name Provided In NVPairSegment",
         "Field Does Not Match Else AdvancedValidationRuleRegExp",
         "Field Does Not Match AdvancedValidationRuleRegExp",
         "Unknown Embedded Message",
         "Hidden field used",
         "Invalid plus sign preceding number",
         "Character not in allowable range",
         "Unnecessary separators at end of segment",
         "Unnecessary separators at end of composite",
         "Trailing zeros found after decimal point",
         "Decimal point found after integer",
         "Too many leading zeros",
         "Specified number of repeats does not match actual number of repeats",
         "Repeat counter value was not an integer",
         null};
}
}

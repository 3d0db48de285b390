/*
 * Describes a custom data type: its base DataType, allowed separators, optional regular
 * expression, special escape-character settings with start and end characters, character ranges,
 * and whether it validates.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVCustom
	/// </summary>
	public interface IMVCustom: IMVMessageElement
	{
		DataType							BaseType				{ get; }
		MVAllowedSeparators					AllowedSeparators		{ get; }
		string								RegularExpression		{ get; }
		bool								IsUsingSpecialEscapeCharacters			{ get; }
		SeparatorType						StartEscapeCharacter	{ get; }
		SeparatorType						EndEscapeCharacter		{ get; }
		bool								IsValidating			{ get; }
		bool								HasRegularExpression	{ get; }
		MVCharacterRangeCollection			CharacterRanges			{ get; }
	}
}

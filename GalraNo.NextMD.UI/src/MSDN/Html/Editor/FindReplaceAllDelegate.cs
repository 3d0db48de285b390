namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the method that replaces all occurrences of a text.
	/// </summary>
	/// <param name="findText">The text to find.</param>
	/// <param name="replaceText">The replacement text.</param>
	/// <param name="matchWhole">Whether to match whole words only.</param>
	/// <param name="matchCase">Whether to match case.</param>
	/// <returns>The number of replacements made.</returns>
	internal delegate int FindReplaceAllDelegate(string findText, string replaceText, bool matchWhole, bool matchCase);
}

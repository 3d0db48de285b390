namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the method that replaces one occurrence of a text.
	/// </summary>
	/// <param name="findText">The text to find.</param>
	/// <param name="replaceText">The replacement text.</param>
	/// <param name="matchWhole">Whether to match whole words only.</param>
	/// <param name="matchCase">Whether to match case.</param>
	/// <returns><c>true</c> if a replacement was made, <c>false</c> otherwise.</returns>
	internal delegate bool FindReplaceOneDelegate(string findText, string replaceText, bool matchWhole, bool matchCase);
}

namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the method that finds the next occurrence of a text.
	/// </summary>
	/// <param name="findText">The text to find.</param>
	/// <param name="matchWhole">Whether to match whole words only.</param>
	/// <param name="matchCase">Whether to match case.</param>
	/// <returns><c>true</c> if the text was found, <c>false</c> otherwise.</returns>
	internal delegate bool FindNextDelegate(string findText, bool matchWhole, bool matchCase);
}

namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the horizontal alignment within a table data or header cell.
	/// </summary>
	public enum HorizontalAlignOption
	{
		/// <summary>The text alignment is based on the inherited value from the parent.</summary>
		Default,
		/// <summary>The text is aligned to the left margin of the table cell.</summary>
		Left,
		/// <summary>The text is aligned to the center of the table cell.</summary>
		Center,
		/// <summary>The text is aligned to the right margin of the table cell.</summary>
		Right
	}
}

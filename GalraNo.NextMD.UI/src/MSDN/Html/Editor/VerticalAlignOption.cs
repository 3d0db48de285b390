namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the vertical alignment within a table data or header cell.
	/// </summary>
	public enum VerticalAlignOption
	{
		/// <summary>The text alignment is based on the inherited value from the parent.</summary>
		Default,
		/// <summary>The text is aligned to the top of the line within the table cell.</summary>
		Top,
		/// <summary>The text is aligned to the bottom of the row containing the cell.</summary>
		Bottom
	}
}

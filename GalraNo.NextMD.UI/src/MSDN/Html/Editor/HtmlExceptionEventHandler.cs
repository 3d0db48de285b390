namespace MSDN.Html.Editor
{
	using System;

	/// <summary>
	/// Represents the method that will handle an <see cref="HtmlEditor.Exception"/> event.
	/// </summary>
	/// <param name="sender">The source of the event.</param>
	/// <param name="e">The <see cref="HtmlExceptionEventArgs"/> instance containing the event data.</param>
	public delegate void HtmlExceptionEventHandler(object sender, HtmlExceptionEventArgs e);
}

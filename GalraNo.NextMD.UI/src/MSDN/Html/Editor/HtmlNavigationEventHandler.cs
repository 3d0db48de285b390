namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the method that will handle an <see cref="HtmlEditor.HtmlNavigation"/> event.
	/// </summary>
	/// <param name="sender">The source of the event.</param>
	/// <param name="e">The <see cref="HtmlNavigationEventArgs"/> instance containing the event data.</param>
	public delegate void HtmlNavigationEventHandler(object sender, HtmlNavigationEventArgs e);
}

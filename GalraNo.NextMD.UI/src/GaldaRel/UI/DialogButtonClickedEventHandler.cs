namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Represents the method that will handle a dialog button click event.
	/// </summary>
	internal delegate void DialogButtonClickedEventHandler(object sender, DialogButtonClickedEventArgs e);
}

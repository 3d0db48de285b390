namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Represents the method that will handle an event when the items of a <see cref="CommMsgsGrid"/> are clicked or double clicked.
	/// </summary>
	public delegate void CommMsgsGridItemsEventHandler(object sender, CommMsgsGridItemsEventArgs e);
}

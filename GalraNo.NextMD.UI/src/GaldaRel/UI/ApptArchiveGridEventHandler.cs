namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Represents the method that will handle and Appointment Archive Grid event.
	/// </summary>
	public delegate void ApptArchiveGridEventHandler(object sender, ApptArchiveGridEventArgs e);
}

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Represents the method that will handle and Appointment Request Grid event.
	/// </summary>
	public delegate void ApptRequestGridEventHandler(object sender, ApptRequestGridEventArgs e);
}

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Represents the method that will handle and Appointment Response Grid event.
	/// </summary>
	public delegate void ApptResponseGridEventHandler(object sender, ApptResponseGridEventArgs e);
}

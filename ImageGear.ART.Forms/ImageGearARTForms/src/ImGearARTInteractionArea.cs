namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Specifies areas where user can create new form, edit, or run macros.
	/// </summary>
	public enum ImGearARTInteractionArea
	{
		/// <summary>
		/// Device
		/// </summary>
		Device = 0,
		/// <summary>
		/// Image
		/// </summary>
		Image = 1
	};
}

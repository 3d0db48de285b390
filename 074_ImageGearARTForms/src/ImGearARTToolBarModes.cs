namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Specifies prefix for a toolbar.
	/// </summary>
	public enum ImGearARTToolBarModes
	{
		/// <summary>
		/// iG30
		/// </summary>
		ART30,
		/// <summary>
		/// i_g20
		/// </summary>
		ART20
	};
}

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
		ART20,
		/// <summary>
		/// Named by 025 (scanner) for its black-out toolbar: neither prefix, so not an ART 3.0 toolbar. A new
		/// value; only uniqueness matters.
		/// </summary>
		Basic
	};
}

namespace ImageGear.Formats.XMP.EXIF
{
	#region Enums
	/// <summary>
	/// The exif XMP property which supports one of four different directions
	/// </summary>
	public enum ImGearXMPGPSDirection
	{
		/// <summary>
		/// North
		/// </summary>
		North,

		/// <summary>
		/// South
		/// </summary>
		South,

		/// <summary>
		/// East
		/// </summary>
		East,

		/// <summary>
		/// West
		/// </summary>
		West
	}
	#endregion

}

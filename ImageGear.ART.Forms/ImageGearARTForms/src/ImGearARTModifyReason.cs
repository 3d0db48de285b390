namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Specifies types of changes
	/// </summary>
	public enum ImGearARTModifyReason
	{
		/// <summary>
		/// ImGearARTForm.Modify event fired during text edit
		/// </summary>
		TEXT_EDIT, 
		/// <summary>
		/// ImGearARTForm.Modify event fired during rtf edit
		/// </summary>
		RTF_EDIT,
		/// <summary>
		/// ImGearARTForm.Modify event fired during attribute change
		/// </summary>
		ATTRIBUTE_CHANGE,
		/// <summary>
		/// ImGearARTForm.Modify event fired during moving
		/// </summary>
		MOVE,
		/// <summary>
		/// ImGearARTForm.Modify event fired during resizing
		/// </summary>
		RESIZE
	};
}

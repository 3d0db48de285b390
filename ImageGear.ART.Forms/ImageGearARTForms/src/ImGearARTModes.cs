namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Represents a series of remote procedure call (RPC) modes.
	/// </summary>
	public enum ImGearARTModes
	{
		/// <summary>
		/// Specifies the interpreter will be activated either by ImGearARTForm.InvokeRun() or
		/// internally during LButtonUp event.
		/// </summary>
		EDIT,
		/// <summary>
		/// Activates ART interpreter through ImGearARTForm.RunRPC() method or after LButtonUp.
		/// </summary>
		RUN,
		/// <summary>
		/// Disables activity on ART Form.
		/// </summary>
		VIEW
	};
}

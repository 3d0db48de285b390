namespace DORDEREX.Stress
{
	/// <summary>
	/// None is zero, so an unset value means no automatic BP device.
	/// </summary>
	internal enum AutoBpType
	{
		None = 0,
		/// <summary>
		/// Values follow declaration order. Adding a member before this one would change its
		/// number.
		/// </summary>
		Tango,
	};

	/// <summary>
	/// A warning to the host program, regarding the validity of the most recent blood pressure reading.
	/// </summary>
	internal enum BpReadingQuality
	{
		///<summary>
		/// Reading is within normal parameters for host to display, and exercise algorithms may continue.
		/// </summary>
		ReadingOk = 0,
		///<summary>
		/// Reading is not normal, but device knows how to address this.  Such cases manifest to the user
		/// as one of the following:
		/// Transducer Error - the hose has been dislodged from the BP monitor
		/// Patient Movement - the ECG signal has excessive noise
		/// Retrying - the cuff is inflating again for a new reading, but it's taking longer than expected.
		/// In all of these cases, algorithms should hold off until a new reading is taken, and host programs
		/// can either blank or hold the most recent valid value on screen for user convenience.
		/// </summary>
		ReadingInvalid,
		///<summary>
		/// A difference between the exercise and static sensors is out of range.
		/// </summary>
		ReadingOverAlarm
	};

	/// <summary>
	/// State of the exercise BP monitor, such as what the host/user can see and hear
	/// on the front of the device.
	/// </summary>
	internal enum AutoBpStatus
	{
		///<summary>Current reading is either history or valid</summary>
		Ready = 0,
		///<summary>Reading is being taken</summary>
		Busy,
		///<summary>Message from instrument lost between host and device, such as the connector being dropped</summary>
		CommunicationError,
		///<summary>Cable disconnected</summary>
		NotConnected,
	};
}

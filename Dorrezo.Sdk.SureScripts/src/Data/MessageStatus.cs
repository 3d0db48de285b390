namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A SureScriptsMessage's status
	/// </summary>
	public enum MessageStatus
	{
		/// <summary>
		/// The message has not yet been acknowledged by SureScripts
		/// </summary>
		Pending = 0,

		/// <summary>
		/// The message was rejected by SureScripts
		/// </summary>
		Error = 1,

		/// <summary>
		/// The message has been acknowledged and accepted by the SureScripts
		/// </summary>
		Acknowledged = 2,

		/// <summary>
		/// The message has not been accepted by SureScripts and will not be sent
		/// </summary>
		Rejected = 3
	}
}

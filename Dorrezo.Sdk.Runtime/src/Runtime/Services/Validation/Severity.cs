namespace Dorrezo.Sdk.Runtime.Services.Validation
{
	/// <summary>
	/// Describes the severity of a validation violation.
	/// </summary>
	public enum Severity
	{
		/// <summary>
		/// Information severity.
		/// </summary>
		Info = 0,
		/// <summary>
		/// Warning severity.
		/// </summary>
		Warning = 1,
		/// <summary>
		/// Error severity.
		/// </summary>
		Error = 2
	}
}

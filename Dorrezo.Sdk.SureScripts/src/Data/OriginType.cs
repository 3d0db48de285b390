namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// The origin type of the prescription
	/// </summary>
	public enum OriginType
	{
		/// <summary>
		/// The prescription was received from a  connector (Default)
		/// </summary>
		Connector = 0,

		/// <summary>
		/// The prescription was received during a online session.
		/// </summary>
		Online = 1
	};
}

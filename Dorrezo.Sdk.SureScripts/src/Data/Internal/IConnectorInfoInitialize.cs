namespace Dorrezo.Sdk.SureScripts.Data.Internal
{
	/// <summary>
	/// Internal data construction interface
	/// </summary>
	public interface IConnectorInfoInitialize
	{
		/// <summary>
		/// Software version being used by SureScripts.
		/// </summary>
		string Version { get; set; }

		/// <summary>
		/// Installer of the SureScripts
		/// </summary>
		string Manufacturer { get; set; }

		/// <summary>
		/// The URL of the Connector looking to connect with SureScripts
		/// </summary>
		string ConnectorUrl { get; set; }

		/// <summary>
		/// The workplace ID from the Connector. This is the port. 
		/// </summary>
		string WorkplaceId { get; set; }
	}
}

namespace Dorrezo.Sdk.SureScripts
{
	/// <summary>
	/// Represents an active connection to the SureScripts Connector
	/// </summary>
	/// <remarks>
	/// <para>Obtain an instance of this class by interacting with the IInfrastructureService interface. To get a handle
	/// on an IInfrastructureService instance see the documentation for the SureScriptsRepository class.</para>
	/// <para>Instances of a class that implements this interface should be obtained by interacting with the IInfrastructureService
	/// interface.</para>
	/// </remarks>
	/// <seealso cref="Dorrezo.Sdk.SureScripts.SureScriptsRepository"/>
	public interface IConnector
	{
		/// <summary>
		/// Get information about the SureScripts Connector. 
		/// </summary>
		Data.ConnectorInfo Info { get; }

		/// <summary>
		/// Create a new IPharmacyService instance
		/// </summary>
		/// <returns>A new IPharmacyService instance</returns>
		IPharmacyService NewPharmacyService();

		/// <summary>
		/// Create a new IDirectoryService instance
		/// </summary>
		/// <returns>A new IDirectoryService instance</returns>
		IDirectoryService NewDirectoryService();

		/// <summary>
		/// Perform a synchronization operation with the Connector and process any messages
		/// that are in the incoming queue at the Conenctor. This will cause IncomingPrescription,
		/// and IncomingRefillResponse events to fire 
		/// </summary>
		void Synchronize();

		/// <summary>
		/// Create a new IPrescriberService instance
		/// </summary>
		/// <returns>A new IPrescriberService instance</returns>
		IPrescriberService NewPrescriberService();

		/// <summary>
		/// Update the repository with information from the connector, i.e. SureScripts Support the latest Pharmacy Directory
		/// </summary>
		void UpdateRepository();

		/// <summary>
		/// Creates a new IDirectoryService instance for use by provider with your own ID. This
		/// DS instance will edit entries for the prescriber with your own ID attached. 
		/// </summary>
		/// <param name="ownIdentifier">provider's own ID</param>
		IDirectoryService NewOwnDirectoryService(Dorrezo.Sdk.SureScripts.Data.ProviderIdentifier ownIdentifier);
	}
}

namespace Dorrezo.Sdk.SureScripts
{
	/// <summary>
	/// Service interface for SureScripts Infrastructure Services
	/// </summary>
	public interface IInfrastructureService
	{
		/// <summary>
		/// Connect to the HealthConcourse. This will return a HeathConcourseConnector object. 
		/// Use this object to gain access to the HealthConcourse services. 
		/// </summary>
		/// <returns>The SureScripts Connector</returns>
		IConnector Connect();

		/// <summary>
		/// Disconnect from the system. This method is currently not implemented and there
		/// is no need to call it. In future it may allow IConnector instances to be efficiently
		/// disposed.
		/// </summary>
		void Disconnect();
	}
}

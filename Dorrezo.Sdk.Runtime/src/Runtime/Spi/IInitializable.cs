namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// Provides a common initialization function for services.
	/// </summary>
	public interface IInitializable
	{
		/// <summary>
		/// Sets the initialize context value for a service instance.
		/// </summary>
		void Init(ILscContext context);
	}
}

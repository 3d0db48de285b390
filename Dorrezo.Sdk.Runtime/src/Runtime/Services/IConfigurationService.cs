using System.IO;

namespace Dorrezo.Sdk.Runtime.Services
{
	/// <summary>
	/// This interface describes the configuration service, which holds configuration properties
	/// as key/value pairs.
	/// </summary>
	public interface IConfigurationService
	{
		/// <summary>
		/// Sets the value of a configuration property.
		/// </summary>
		/// <param name="key">name of the property</param>
		/// <param name="value">value of the property</param>
		void SetProperty(string key, string value);

		/// <summary>
		/// Returns the value of a configuration property.
		/// </summary>
		/// <param name="key">name of the property</param>
		/// <returns></returns>
		string GetProperty(string key);

		/// <summary>
		/// Returns the names of all properties that have been set.
		/// </summary>
		/// <returns></returns>
		string[] GetAllSetProperties();

		/// <summary>
		/// Loads the configuration from the given stream.
		/// </summary>
		/// <param name="configurationStream">stream holding the configuration</param>
		/// <returns></returns>
		bool LoadFromStream(Stream configurationStream);
	}
}

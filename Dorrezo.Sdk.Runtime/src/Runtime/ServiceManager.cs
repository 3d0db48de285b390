using System;
using Dorrezo.Sdk.Runtime.Lsc;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime
{
	/// <summary>
	/// A class for retrieving and updating SDK services.
	/// </summary>
	public sealed class ServiceManager
	{
		private ServiceRepository _Repository = new ServiceRepository();

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		public ServiceManager()
		{ }

		/// <summary>
		/// Gets an instance of the service for the given service qualifier.
		/// </summary>
		/// <returns>An initialized instance of the qualified service</returns>
		public Object GetService(IServiceQualifier qualifier)
		{
			if (qualifier == null)
				throw new ArgumentNullException("qualifier");

			// The qualifier is registered on every call, before an instance is created from it.
			_Repository.RegisterService(qualifier);
			return _Repository.CreateServiceInstance(qualifier);
		}
  }
}

namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// ContextScope dictates the duration of that context information.
	/// </summary>
	public enum ContextScope
	{
		/// <summary>
		/// If a context information is stored with Container scope, that context property
		/// is available for the lifetime of the container. Minumum life of a container is
		/// the lifetime of the application. container level context attributes are visible
		/// to all modiules and services.
		/// </summary>
		Container,
	
		/// <summary>
		/// If a context information is stored with Module scope, that context property
		/// is available for the lifetime of the module. modules are bound by the lifetime
		/// of a container. Module scope context properties are only visible by services that
		/// are in the particular module.
		/// </summary>
		Module,

		/// <summary>
		/// If a context information is stored with Service scope, that context property
		/// is available for the lifetime of the Service. Service scope context properties
		/// are only visible to the service that owns the contextproperties
		/// </summary>
		Service, 

		/// <summary>
		/// If a context information is stored with Session scope, that context property
		/// is availablefor the lifetime of the session. Session lifetimes are usually determined
		/// by the application developer. Session scope context properties are only visible 
		/// to the service that owns the context properties.
		/// </summary>
		Session
	}
}

namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// lscContext interface is used by the LSC to store context information.
	/// context information can be stored to one of 4 scope types.
	/// </summary>
	public interface ILscContext
	{
		/// <summary>
		///  ServiceQualifier object provides qualifying information about service.
		/// </summary>
		IServiceQualifier ServiceQualifier{get;}

		/// <summary>
		/// This method returns the service instance represented by the service qualifier.
		/// If RegistryService does not contain the mapping a InternalException is thrown.
		/// </summary>
		/// <param name="qualifier">service qualifier that identifies the serivce</param>
		/// <returns></returns>
		object GetService(IServiceQualifier qualifier);
		
		/// <summary>
		/// sets a context property with the provided name/value pair.
		/// </summary>
		/// <param name="scope">scope of the provided attribute</param>
		/// <param name="name">name of context property</param>
		/// <param name="value">context value</param>
		void Set(ContextScope scope, string name, object value);

		/// <summary>
		/// this method can be used to check the existance of a context value for a give name
		/// in a particular scope.
		/// </summary>
		/// <param name="scope">scope to use to check name</param>
		/// <param name="name">name to check existance</param>
		/// <returns>true if Context is found</returns>
		bool Contains(ContextScope scope, string name);

		/// <summary>
		/// This method returns the value of a context property.
		/// </summary>
		/// <param name="scope">context scope of hte context property</param>
		/// <param name="name">name of the context property</param>
		/// <returns></returns>
		object Get(ContextScope scope, string name);

		/// <summary>
		/// This method can be used to obtain all names of context properties in a given scope.
		/// </summary>
		/// <param name="scope">scope to filter context properties</param>
		/// <returns></returns>
		string[] GetAttributeNames(ContextScope scope);
	}
}

using System;

namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// Provides a common registration qualifier function for services. Implemented by
	/// all service qualifiers.
	/// <para>
	/// Provides a contract that will be supported by any service qualification implementation.
	/// </para>
	/// </summary>
	public interface IServiceQualifier
	{
		/// <summary>
		/// Gets the interface of the service
		/// </summary>
		Type ServiceInterface{get;}
		
		/// <summary>
		/// Gets the scope of the service
		/// </summary>
		ServiceScope ServiceScope{get;}

		/// <summary>
		/// Gets the name of the module the service belongs to, null if the qualifier 
		/// represents a public service
		/// </summary>
		string ModuleName{get;}

		/// <summary>
		/// Gets the implementation type of the service
		/// </summary>
		Type ServiceImplementation{get;}

		/// <summary>
		/// Gets the registration initializer type of the service, this property returns
		/// a null value if an initializer has not been set for the registration.
		/// </summary>
		IInitializable ServiceRegistrationInitializer{get;}

		/// <summary>
		/// Returns the value of a property named in a qualifier. Throws
		/// ArgumentException if the property does not exist.
		/// </summary>
		/// <param name="name">name of the property</param>
		/// <returns></returns>
		object GetProperty(string name);

		/// <summary>
		/// Sets the value of a property named in a qualifier. Throws 
		/// ArgumentException if the property does not exist.
		/// </summary>
		/// <param name="name">name of the property to set</param>
		/// <param name="value">value assocated with a property</param>
		void SetProperty(string name, object value);

		/// <summary>
		/// Returns a collection of properties available in a qualifier. Properties can have
		/// default values.
		/// </summary>
		string[] AvailableProperties{get;}

		/// <summary>
		/// Presumably gives the type a named property accepts; not shown whether an unknown name
		/// throws like GetProperty and SetProperty.
		/// </summary>
		System.Type GetPropertyValueType(string name);
	}

	/// <summary>
	/// Enumerates all types of service registration scopes avaiable in the runtime.
	/// </summary>
	public enum ServiceScope
	{
		/// <summary>
		/// This enumeration entry is used to specify a service is available to be used 
		/// from end user application as well as by any other service or module.
		/// </summary>
		Public, 

		/// <summary>
		/// This enumeration entry is used to specif a service is available to end user
		/// applicaiton. Hence it is only good for public service types.
		/// </summary>
		Container,

		/// <summary>
		/// This enumeration entry is used to specify that a service is only available
		/// in the module that it is registered in, hence usually indicated as a private
		/// service or an internal service.
		/// </summary>
		Module
	}
}

/*
 * Describes the configuration service to the service repository. It maps IConfigurationService to
 * the ConfigurationService implementation under the module name "configuration" and sets the scope
 * to Public. The qualifier exposes no properties, ignores property writes and supplies no
 * registration initializer.
 */
using System;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services.Internal;

namespace Dorrezo.Sdk.Runtime.Services
{
	public class ConfigurationServiceQualifier : IServiceQualifier
	{
		/// <exclude/>
		public Type ServiceInterface
		{
			get { return typeof(IConfigurationService); }
		}

		/// <exclude/>
		public string ModuleName
		{
			get { return "configuration"; }
		}

		public object GetProperty(string name)
		{
			return null;
		}

		public void SetProperty(string name, object value)
		{
			// Do nothing; immutable for now.
		}

		/// <exclude/>
		public string[] AvailableProperties
		{
			// A new empty array is returned on each call.
			get { return new String[]{ }; }
		}

		/// <exclude/>
		public Type GetPropertyValueType(string name)
		{
			return null;
		}

		/// <exclude/>
		public Type ServiceImplementation
		{
			get { return typeof(ConfigurationService); }
		}

		/// <exclude/>
		public IInitializable ServiceRegistrationInitializer
		{
			get { return null; }
		}

		/// <exclude/>
		public ServiceScope ServiceScope
		{
			get { return ServiceScope.Public; }
		}
	}
}

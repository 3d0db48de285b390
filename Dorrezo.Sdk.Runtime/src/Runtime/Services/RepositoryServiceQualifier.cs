using System;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services.Internal;

namespace Dorrezo.Sdk.Runtime.Services
{
    /// <summary>
    /// Service descriptor for <code>RepositoryService</code>
    /// </summary>
    public class RepositoryServiceQualifier : IServiceQualifier
    {
        #region IServiceQualifier implementation
        /// <see cref="IServiceQualifier"/>
        public Type ServiceInterface { get { return typeof(IRepositoryService); } }
        /// <see cref="IServiceQualifier"/>
        public ServiceScope ServiceScope { get { return ServiceScope.Container; } }
        /// <see cref="IServiceQualifier"/>
        public string ModuleName { get { return "repository"; } }
        /// <see cref="IServiceQualifier"/>
        public Type ServiceImplementation { get { return typeof(Dorrezo.Sdk.Runtime.Services.Internal.RepositoryService); } }
        /// <see cref="IServiceQualifier"/>
        public IInitializable ServiceRegistrationInitializer { get { return null; } }
        /// <see cref="IServiceQualifier"/>
        public object GetProperty(string name) { return null;  }
        /// <see cref="IServiceQualifier"/>
        public void SetProperty(string name, object value) {}
        /// <see cref="IServiceQualifier"/>
        public String[] AvailableProperties { get { return new String[] {}; } }
        /// <see cref="IServiceQualifier"/>
        public Type GetPropertyValueType(String name) { return null; }
        #endregion
    }
}

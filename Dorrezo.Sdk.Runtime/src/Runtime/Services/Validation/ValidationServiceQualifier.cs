using System;
using Dorrezo.Sdk.Runtime.Services.Internal;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{

    /// <summary>
    /// Service qualifier for the Validation service.
    /// </summary>
    public class ValidationServiceQualifier : IServiceQualifier
    {
        /// <summary>
        /// Both values are only stored; nothing in this class reads them.
        /// </summary>
        private string _Context;
        private string _DisplayLanguage;


        /// <summary>
        /// Context in which this mapping operates. As a minimum this must contain the language in which
        /// error output will be produced. This is meant as a placeholder for a 
        /// clinical context (if any). Can be null. Default is null.
        /// </summary>
        public String Context
        {
            get
            {
                return _Context;
            }
            set
            {
                _Context = value;
            }
        }

        /// <summary>
        /// Display Language for this mapping operation.
        /// </summary>
        public string DisplayLanguage
        {
            get
            {
                return _DisplayLanguage;
            }
            set
            {
                _DisplayLanguage = value;
            }
        }

        /// <summary>
        /// The service takes no qualifying properties, so the list is empty and the getters return
        /// null.
        /// </summary>
        public string[] AvailableProperties
        {
            get { return new string[] { }; }
        }

        public object GetProperty(String name)
        {
            return null;
        }

        public System.Type GetPropertyValueType(string name)
        {
            return null;
        }

        public string ModuleName
        {
            get { return "validation"; }
        }

        public Type ServiceImplementation
        {
            // The runtime uses these types to build and register the service; the implementation
            // has to implement the interface.
            get { return typeof(ValidationService); }
        }

        public Type ServiceInterface
        {
            get { return typeof(IValidationService); }
        }

        public IInitializable ServiceRegistrationInitializer
        {
            // No extra initialization step runs when the service is registered.
            get { return null; }
        }

        public ServiceScope ServiceScope
        {
            get { return Dorrezo.Sdk.Runtime.Spi.ServiceScope.Public; }
        }

        public void SetProperty(string name, object value)
        {
            //This service has no qualifying properties
        }
    }

}

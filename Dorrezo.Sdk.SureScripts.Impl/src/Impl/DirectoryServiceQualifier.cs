using System;
using System.Globalization;
using System.Security.Permissions;

using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;

namespace Dorrezo.Sdk.SureScripts.Impl
{
    /// <summary>
    /// Qualifier for SCC Directory Service 
    /// </summary>
    [Serializable()]
    public sealed class DirectoryServiceQualifier : IServiceQualifier
    {
        // private consts
        private const string _ServiceQualifier_PropertyDoesNotExist = "The property {0} does not exist.";

        // hard coded items come from Assembly.LoadFrom (this project)
        // NOTE: the module name attribute is currently set to 'ssc'
        private const string _ModuleName = @"ssc";
        /// <summary>
        /// Resolved through Type.GetType, which returns null if the assembly cannot be found or
        /// loaded.
        /// </summary>
        private const string _DefaultServiceImplementation = @"Dorrezo.Sdk.SureScripts.Impl.SscDirectoryService,  Dorrezo.Sdk.SureScripts.Impl";

        // target config items
        private ConnectorInfo _ConnectorInfo;
        private ProviderIdentifier _OwnIdentifier;


        /// <summary>
        /// The interface for this service 
        /// </summary>
        [System.ComponentModel.Category("Internal")]
        public Type ServiceInterface
        {
            get { return typeof(IDirectoryService); }
        }


        /// <summary>
        /// The implementation for this service 
        /// </summary>
        [System.ComponentModel.Category("Internal")]
        public Type ServiceImplementation
        {
            get { return Type.GetType(_DefaultServiceImplementation); }
        }


        /// <summary>
        /// A service initializer is called after service creation
        /// With the chance to adjust the properties according to the context.
        /// </summary>
        [System.ComponentModel.Category("Internal")]
        public IInitializable ServiceRegistrationInitializer
        {
            // No initializer runs after this service is created.
            get { return null; }
        }




        /// <summary>
        /// The name of this module (i.e. ssc) when there is SSC module assembly
        /// </summary>
        [System.ComponentModel.Category("Internal")]
        public string ModuleName
        {
            get { return _ModuleName; }
        }





        [System.ComponentModel.Category("Internal")]
        public ServiceScope ServiceScope
        {
            // Ties the service to its own (ssc) module.
            get { return ServiceScope.Module; }
        }


        /// <summary>
        /// Gets a property of this qualifier
        /// </summary>
        /// <param name="name">Property name, one of Sub-Service</param>
        /// <returns>Property value or null.</returns>
        public object GetProperty(string name)
        {
            // Names are matched case-insensitively with the invariant culture, so "connectorinfo"
            // and "ConnectorInfo" are the same property.
            if (name == null) { throw new ArgumentNullException("name"); }

            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                return _ConnectorInfo;
            }
            else if (String.Compare(name, "OWNIDENTIFIER", true, CultureInfo.InvariantCulture) == 0)
            {
                return _OwnIdentifier;
            }
            else
            {
                // Unknown names throw instead of returning null, despite the returns note above.
                throw new ArgumentException(String.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
            }
        }




        /// <summary>
        /// Sets a property of this qualifier
        /// </summary>
        /// <param name="name">Property name</param>
        /// <param name="value">Property value</param>
        public void SetProperty(string name, object value)
        {
            if (name == null) { throw new ArgumentNullException("name"); }

            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                // A value of another type throws InvalidCastException, while null is accepted and
                // clears the property.
                _ConnectorInfo = (ConnectorInfo)value;
            }
            else if (String.Compare(name, "OWNIDENTIFIER", true, CultureInfo.InvariantCulture) == 0)
            {
                _OwnIdentifier = (ProviderIdentifier)value;
            }
            else
            {
                throw new ArgumentException(String.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
            }
        }



        /// <summary>
        /// The same array instance is returned to every caller, so changing its elements changes it
        /// for all of them.
        /// </summary>
        private static readonly string[] _AvailableParameters = new string[] { "ConnectorInfo", "OwnIdentifier" };


        /// <summary>
        /// Gets the current available properties
        /// </summary>
        [System.ComponentModel.Category("Internal")]
        public string[] AvailableProperties
        {
            // These names match the case-insensitive checks in GetProperty, SetProperty and
            // GetPropertyValueType, and must be kept in step with them.
            get { return _AvailableParameters; }
        }



        /// <summary>
        /// Gets the type of a property
        /// </summary>
        /// <param name="name">Property name</param>
        /// <returns>Value type</returns>
        public Type GetPropertyValueType(string name)
        {
            if (name == null) { throw new ArgumentNullException("name"); }

            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                return typeof(ConnectorInfo);
            }
            else if (String.Compare(name, "OWNIDENTIFIER", true, CultureInfo.InvariantCulture) == 0)
            {
                return typeof(ProviderIdentifier);
            }
            else
            {
                throw new ArgumentException(String.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
            }
        }



        /// <summary>
        /// Shares its backing field with the "ConnectorInfo" property, so both ways of setting it
        /// see the same value.
        /// </summary>
        public ConnectorInfo ConnectorInfo
        {
            get { return _ConnectorInfo; }
            set { _ConnectorInfo = value; }
        }


        public ProviderIdentifier OwnIdentifier
        {
            get { return _OwnIdentifier; }
            set { _OwnIdentifier = value; }
        }
    }
}

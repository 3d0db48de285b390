namespace Dorrezo.Sdk.SureScripts.Impl
{
	#region using directives

	using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;

	using Dorrezo.Sdk.Runtime.Spi;
    using Dorrezo.Sdk.SureScripts.Data;

	#endregion using directives

    /// <summary>
    /// This class implements the service qualifier interface. It is intended to
    /// control which PharmacyService implementation the loosely-coupled pattern
    /// invokes.
    /// </summary>
    [Serializable]
    public sealed class PharmacyServiceQualifier : IServiceQualifier
    {
        #region Constants

        private const   string  _ServiceQualifier_PropertyDoesNotExist = "The property {0} does not exist.";
    	private const   string  _ModuleName = "ssc";
        /// <summary>
        /// This is an assembly-qualified type name. It is resolved by Type.GetType every time
        /// ServiceImplementation is read.
        /// </summary>
        private const   string  _DefaultServiceImplementation = "Dorrezo.Sdk.SureScripts.Impl.SscPharmacyService,  Dorrezo.Sdk.SureScripts.Impl";

        #endregion Constants

        #region Fields

        /// <summary>
        /// The static array is marked NonSerialized because it must be initialised in the correct
        /// order. It lists the single name the service injector is expected to pass in.
        /// </summary>
        [NonSerialized]
        private static readonly string[] _AvailableParameters =
            {
            "ConnectorInfo"
        };

        /// <summary>
        /// The only settable parameter. It is reached through SetProperty("ConnectorInfo") or
        /// through the ConnectorInfo property, and both write this same field.
        /// </summary>
        private ConnectorInfo _ConnectorInfo;

        #endregion Fields

        #region IServiceQualifier Members

        /// <summary>
        /// The *interface* that the clients will requests instances of.
        /// </summary>
        [Category("Internal")]
        public Type ServiceInterface
        {
            get
            {
                return typeof(IPharmacyService);
            }
        }


        /// <summary>
        /// The *instance* that the the service registry will return. This may be different from the
        /// service interface if, for instance, the client is requesting access to a service that is
        /// implemented by a different class. The service qualifier can therefore be used to determine
        /// which version of the service we should be returning.
        /// </summary>
        [Category("Internal")]
        public Type ServiceImplementation
        {
            get
            {
                // Type.GetType with a single argument returns null when the assembly or type
                // cannot be found, so callers can get null here instead of an exception.
                return Type.GetType(_DefaultServiceImplementation);
            }
        }


        /// <summary>
        /// Provides access to an IInitializable object that must be called PRIOR to making service
        /// requests with this service qualifier. The service registrar will not attempt to initialize
        /// the service qualifier.
        /// </summary>
        [Category("Internal")]
        public IInitializable ServiceRegistrationInitializer
        {
            get
            {
                // Returns null because this qualifier has no initializer that has to run before
                // service requests are made.
                return null;
            }
        }


        /// <summary>
        /// Provides access to the name of the module that published the interface. In this case, the
        /// module is provided by Dorrezo.Sdk.SureScripts.Impl.
        /// </summary>
        [Category("Internal")]
        public string ModuleName
        {
            get
            {
                return _ModuleName;
            }
        }


        /// <summary>
        /// Provides access to the scope for this service.
        /// </summary>
        [Category("Internal")]
        public ServiceScope ServiceScope
        {
            get
            {
                // Public scope: available to the application and to every module.
                return ServiceScope.Public;
            }
        }


        /// <summary>
        /// Returns the value of the current property/parameter.
        /// </summary>
        /// <param name="name">
        /// Name of the property/parameter to retrieve.
        /// </param>
        /// <returns>
        /// The value of the property/parameter specified in the "name" parameter.
        /// </returns>
        public object GetProperty(
            string name)
        {
            if (name == null)
            {
                throw new ArgumentNullException("name");
            }

            // The name match ignores case and uses the invariant culture, so "ConnectorInfo",
            // "connectorinfo" and "CONNECTORINFO" all succeed. Any other name throws an
            // ArgumentException.
            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                return _ConnectorInfo;
            }

            throw new ArgumentException(
                String.Format(
                    CultureInfo.InvariantCulture,
                    _ServiceQualifier_PropertyDoesNotExist,
                    name));
        }


        /// <summary>
        /// Gets or sets the value of the current property.
        /// </summary>
        /// <param name="name">
        /// Name of the property/value pair to set.
        /// </param>
        /// <param name="value">
        /// Value of the property/value pair to set.
        /// </param>
        public void SetProperty(
            string name,
            object value)
        {
            if (name == null)
            {
                throw new ArgumentNullException("name");
            }

            // The same case-insensitive match is used as in GetProperty.
            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                // The cast throws an InvalidCastException when the value is not a ConnectorInfo. A
                // null value is accepted and clears the stored info.
                _ConnectorInfo = (ConnectorInfo)value;
                return;
            }

            throw new ArgumentException(
                String.Format(
                    CultureInfo.InvariantCulture,
                    _ServiceQualifier_PropertyDoesNotExist,
                    name));
        }


        /// <summary>
        /// Returns a list of names of parameters/properties that should be passed in by a Service Injector.
        /// </summary>
        [Category("Internal")]
        [SuppressMessage("Microsoft.Performance", "CA1819:PropertiesShouldNotReturnArrays",
            Justification = "A static array cannot be initialized in the correct order unless it's a NonSerialized field.")]
        public string[] AvailableProperties
        {
            get
            {
                // The same array instance is returned to every caller, so any change a caller
                // makes to it affects all qualifiers.
                return _AvailableParameters;
            }
        }


        /// <summary>
        /// Returns the System.Type of the corresponding property/parameter.
        /// </summary>
        /// <param name="name">
        /// Name of the property/parameter we want the type of.
        /// </param>
        /// <returns>
        /// The System.Type of the property/parameter specified in the "name" parameter.
        /// </returns>
        public Type GetPropertyValueType(
            string name)
        {
            if (name == null)
            {
                throw new ArgumentNullException("name");
            }

            // This must stay in step with the name checks in GetProperty and SetProperty, and with
            // the names in _AvailableParameters.
            if (String.Compare(name, "CONNECTORINFO", true, CultureInfo.InvariantCulture) == 0)
            {
                return typeof(ConnectorInfo);
            }

            throw new ArgumentException(
                String.Format(
                    CultureInfo.InvariantCulture,
                    _ServiceQualifier_PropertyDoesNotExist,
                    name));
        }

        #endregion IServiceQualifier Members

        #region Public Properties

        /// <summary>
        /// Connector information used to connect to the Pharmacy service.
        /// </summary>
        public ConnectorInfo ConnectorInfo
        {
            get
            {
                return _ConnectorInfo;
            }
            set
            {
                _ConnectorInfo = value;
            }
        }  

        #endregion Public Properties
    }
}

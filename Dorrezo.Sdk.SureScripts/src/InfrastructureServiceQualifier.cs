namespace Dorrezo.Sdk.SureScripts
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Xml.Serialization;
    using System.Reflection;
    using Dorrezo.Sdk.Runtime.Spi;

    /// <summary>
    /// <para>The class that is used to describe and customize the infrastructure service.</para>
    /// </summary>
    [Serializable]
    public sealed class InfrastructureServiceQualifier : IServiceQualifier
    {
        /// <summary>
        /// <para>Exception message when the requested property name does not exist</para>
        /// </summary>
        private const string _ServiceQualifier_PropertyDoesNotExist = "The property {0} does not exist.";

        /// <summary>
        /// <para>Short module name.</para>
        /// </summary>
        private const string _ModuleName = "ssc";

        /// <summary>
        /// <para>Default service implementation.</para>
        /// </summary>
        private const string _DefaultServiceImplementation = "Dorrezo.Sdk.SureScripts.Impl.SscInfrastructureService,  Dorrezo.Sdk.SureScripts.Impl";

        /// <summary>
        /// <para>Service parameters</para>
        /// </summary>
        private static readonly string[] _AvailableParameters = new string[] { "ConnectorUrl", "WorkplaceId", "LocalPort", "LocalIP" };

        /// <summary>
        /// Null until it is set through the property or through SetProperty("ConnectorUrl", ...).
        /// </summary>
        private System.Uri _ConnectorUrl;

        private string _WorkplaceId;

        /// <summary>
        /// Zero until it is set; no range check is made on this value.
        /// </summary>
        private int _LocalPort;

        private string _LocalIP;

        /// <summary>
        /// <para>Service interface.</para>
        /// </summary>
        [Category("Internal")]
        public Type ServiceInterface
        {
            get
            {
                return typeof(IInfrastructureService);
            }
        }

        /// <summary>
        /// <para>Default service implementation.</para>
        /// </summary>
        [Category("Internal")]
        public Type ServiceImplementation
        {
            get
            {
                // Resolved by name each time it is read; Type.GetType returns null rather than
                // throwing when the implementation assembly cannot be loaded.
                return Type.GetType(_DefaultServiceImplementation);
            }
        }

        /// <summary>
        /// <para>Service registration information.</para>
        /// </summary>
        [Category("Internal")]
        public IInitializable ServiceRegistrationInitializer
        {
            get
            {
                // No registration initializer is supplied; callers receive null.
                return null;
            }
        }

        /// <summary>
        /// <para>Module name.</para>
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
        /// <para>Service instance scope.</para>
        /// </summary>
        [Category("Internal")]
        public ServiceScope ServiceScope
        {
            get
            {
                // Public scope: the application itself asks the runtime for this service.
                return ServiceScope.Public;
            }
        }

        /// <summary>
        /// <para>Gets a service qualifier property value.</para>
        /// </summary>
        /// <param name="name">Service property name.</param>
        /// <returns>Service property value.</returns>
        public object GetProperty(string name)
        {
            // A null name fails at once instead of falling through to "does not exist".
            if ((name == null))
            {
                throw new System.ArgumentNullException("name");
            }
            // Names match case-insensitively with invariant culture, so "connectorUrl" and
            // "CONNECTORURL" are the same property in every locale.
            if ((string.Compare(name, "CONNECTORURL", true, CultureInfo.InvariantCulture) == 0))
            {
                return this._ConnectorUrl;
            }
            if ((string.Compare(name, "WORKPLACEID", true, CultureInfo.InvariantCulture) == 0))
            {
                return this._WorkplaceId;
            }
            if ((string.Compare(name, "LOCALPORT", true, CultureInfo.InvariantCulture) == 0))
            {
                // The int is boxed, so an unset port comes back as 0, not null.
                return this._LocalPort;
            }
            if ((string.Compare(name, "LOCALIP", true, CultureInfo.InvariantCulture) == 0))
            {
                return this._LocalIP;
            }
            // Any name not listed in AvailableProperties ends here with ArgumentException.
            throw new System.ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
        }

        /// <summary>
        /// <para>Sets a service qualifier property value.</para>
        /// </summary>
        /// <param name="name">Service qualifier property name.</param>
        /// <param name="value">Service qualifier property value.</param>
        public void SetProperty(string name, object value)
        {
            if ((name == null))
            {
                throw new System.ArgumentNullException("name");
            }
            if ((string.Compare(name, "CONNECTORURL", true, CultureInfo.InvariantCulture) == 0))
            {
                // A direct cast: a value that is not a Uri throws InvalidCastException, while null
                // is accepted.
                this._ConnectorUrl = ((System.Uri)(value));
                return;
            }
            if ((string.Compare(name, "WORKPLACEID", true, CultureInfo.InvariantCulture) == 0))
            {
                this._WorkplaceId = ((string)(value));
                return;
            }
            if ((string.Compare(name, "LOCALPORT", true, CultureInfo.InvariantCulture) == 0))
            {
                // Unboxing needs a boxed int exactly; null, a long or a string throws here.
                this._LocalPort = ((int)(value));
                return;
            }
            if ((string.Compare(name, "LOCALIP", true, CultureInfo.InvariantCulture) == 0))
            {
                this._LocalIP = ((string)(value));
                return;
            }
            // Unknown names throw rather than being ignored, so a misspelt setting is caught at
            // configuration time.
            throw new System.ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
        }

        /// <summary>
        /// <para>Gets the service qualifier property names.</para>
        /// </summary>
        [Category("Internal")]
        public string[] AvailableProperties
        {
            get
            {
                // Returns the shared static array itself, so a caller that edits it changes the
                // list for every instance.
                return _AvailableParameters;
            }
        }

        /// <summary>
        /// <para>Gets the type of the service qualifier property.</para>
        /// </summary>
        /// <param name="name">Service qualifier property name.</param>
        /// <returns>The type of the service qualifier property.</returns>
        public System.Type GetPropertyValueType(string name)
        {
            // The same matching rules as GetProperty and SetProperty; the three switches must stay
            // in step when a property is added.
            if ((name == null))
            {
                throw new System.ArgumentNullException("name");
            }
            if ((string.Compare(name, "CONNECTORURL", true, CultureInfo.InvariantCulture) == 0))
            {
                return typeof(System.Uri);
            }
            if ((string.Compare(name, "WORKPLACEID", true, CultureInfo.InvariantCulture) == 0))
            {
                return typeof(string);
            }
            if ((string.Compare(name, "LOCALPORT", true, CultureInfo.InvariantCulture) == 0))
            {
                // Matches the unboxing in SetProperty: callers must pass an int, not another
                // numeric type.
                return typeof(int);
            }
            if ((string.Compare(name, "LOCALIP", true, CultureInfo.InvariantCulture) == 0))
            {
                return typeof(string);
            }
            throw new System.ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
        }

        /// <summary>
        /// <para>The Connector Url.</para>
        /// </summary>
        public System.Uri ConnectorUrl
        {
            get
            {
                return this._ConnectorUrl;
            }
            set
            {
                this._ConnectorUrl = value;
            }
        }

        /// <summary>
        /// <para>The Workplace Id.</para>
        /// </summary>
        public string WorkplaceId
        {
            get
            {
                return this._WorkplaceId;
            }
            set
            {
                this._WorkplaceId = value;
            }
        }

        /// <summary>
        /// <para>The local port.</para>
        /// </summary>
        public int LocalPort
        {
            get
            {
                return this._LocalPort;
            }
            set
            {
                this._LocalPort = value;
            }
        }

        /// <summary>
        /// <para>The Local IP.</para>
        /// </summary>
        public string LocalIP
        {
            get
            {
                return this._LocalIP;
            }
            set
            {
                this._LocalIP = value;
            }
        }
    }
}

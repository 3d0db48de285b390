namespace Dorrezo.Sdk.SureScripts.Impl
{
    using System;
    using System.Xml.Xsl;

    using Dorrezo.Sdk.Runtime;
    using Dorrezo.Sdk.Runtime.Spi;

    /// <summary>
    /// Contains informations about how to create the SureScripts Connector and
    /// how to handle its state.
    /// </summary>
    [Serializable]
    public sealed class ConnectorQualifier : IServiceQualifier
    {
        /// <summary>
        /// Empty because the qualifier has no configurable properties; the property methods below
        /// always throw.
        /// </summary>
        private static readonly string[] _AvailableParameters = new string[] {};

        private const string _ServiceQualfiier_NoPropertiesDefined = "The ServiceQualifier does not provide properties to be set or read.";

        private const string _ModuleName = "ssc";
        /// <summary>
        /// Assembly-qualified name resolved when ServiceImplementation is read.
        /// </summary>
        private const string _DefaultServiceImplementation = "Dorrezo.Sdk.SureScripts.Impl.SscConnector,  Dorrezo.Sdk.SureScripts.Impl";

        #region IServiceQualifier implementation

        /// <summary>
        /// Gets the SureScripts Connector service interface type.
        /// </summary>
        /// <value>The SureScripts Connector service interface type.</value>
        [System.ComponentModel.Category("Internal")]
        public Type ServiceInterface
        {
            get { return typeof(IConnector); }
        }

        /// <summary>
        /// Gets the SureScripts Connector service implementation type.
        /// </summary>
        /// <value>The SureScripts Connector service implementation type.</value>
        [System.ComponentModel.Category("Internal")]
        public Type ServiceImplementation
        {
            get
            {
                // Type.GetType returns null if the implementation assembly cannot be loaded, so
                // callers receive null instead of an exception.
                return Type.GetType(_DefaultServiceImplementation);
            }
        }

        /// <summary>
        /// Gets the SureScripts Connector service registration initializer.
        /// </summary>
        /// <value>The SureScripts Connector service registration initializer.</value>
        [System.ComponentModel.Category("Internal")]
        public IInitializable ServiceRegistrationInitializer
        {
            // The connector needs no initializer at registration.
            get { return null; }
        }

        /// <summary>
        /// Gets the name of the sureScripts module the SureScripts Connector service implementation is associated with.
        /// </summary>
        /// <value>The name of the sureScripts module the SureScripts Connector service implementation is associated with.</value>
        [System.ComponentModel.Category("Internal")]
        public string ModuleName
        {
            get { return _ModuleName; }
        }

        /// <summary>
        /// Gets the N-Tier scope of the SureScripts Connector service implementation.
        /// </summary>
        /// <value>The N-Tier scope of the SureScripts Connector service implementation.</value>
        [System.ComponentModel.Category("Internal")]
        public ServiceScope ServiceScope
        {
            // Available to the whole process.
            get { return ServiceScope.Public; }
        }

        /// <summary>
        /// Returns the value of the property identified by name.
        /// </summary>
        /// <param name="name">The name of the property to get</param>
        /// <returns>The value of the requested property.</returns>
        /// <exception cref="ArgumentNullException">if the parameter 'name' is null</exception>
        /// <exception cref="ArgumentException">if the Connector service instance does not provide any ServiceQualifier parameter.</exception>
        public object GetProperty(string name)
        {
            // A null name is reported separately from the general "no properties" error.
            if (name == null) throw new ArgumentNullException("name");

            // Every non-null name is rejected, since no properties are defined.
            throw new ArgumentException(_ServiceQualfiier_NoPropertiesDefined);
        }

        /// <summary>
        /// Assigns a new value to an existing property of the SureScripts Connector.
        /// </summary>
        /// <param name="name">The name of the connectors property to set</param>
        /// <param name="value">the new value to be assigned to the identified property</param>
        /// <exception cref="ArgumentNullException">if the parameter 'name' is null</exception>
        /// <exception cref="ArgumentException">if the Connector service instance does not provide any ServiceQualifier parameter.</exception>
        public void SetProperty(string name, object value)
        {
            if (name == null) throw new ArgumentNullException("name");

            // Setting is never possible; the value is ignored.
            throw new ArgumentException(_ServiceQualfiier_NoPropertiesDefined);
        }

        /// <summary>
        /// Gets all available property names of the SureScripts Connector.
        /// </summary>
        /// <value>The available properties of the SureScripts Connector.</value>
        [System.ComponentModel.Category("Internal")]
        public string[] AvailableProperties
        {
            get { return _AvailableParameters; }
        }

        /// <summary>
        /// Gets the value type of the requested property
        /// </summary>
        /// <param name="name">the name of the property for which the type will be inspected</param>
        public Type GetPropertyValueType(string name)
        {
            if (name == null) throw new ArgumentNullException("name");

            throw new ArgumentException(_ServiceQualfiier_NoPropertiesDefined);
        }
        #endregion
    }
}

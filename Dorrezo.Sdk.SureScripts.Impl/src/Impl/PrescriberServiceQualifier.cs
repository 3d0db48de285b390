using System;
using System.ComponentModel;
using System.Globalization;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.SureScripts.Data;

namespace Dorrezo.Sdk.SureScripts.Impl
{
   /// <summary>
   /// Class uniquely identifying a SureScripts service instance used to resolve the 
   /// correct instance from a Dorrezo.Sdk.Runtime.Spi.ILscContext
   /// </summary>
   /// <see cref="Dorrezo.Sdk.Runtime.Spi.ILscContext"/>
   [Serializable]
   public sealed class PrescriberServiceQualifier : IServiceQualifier
   {
      private const string _ServiceQualifier_PropertyDoesNotExist = "The property {0} does not exist.";
      private const string _ModuleName = "ssc";
      /// <summary>
      /// The type is resolved by name when needed, so renaming the class or assembly makes
      /// ServiceImplementation return null rather than throwing.
      /// </summary>
      private const string _DefaultServiceImplementation = "Dorrezo.Sdk.SureScripts.Impl.SscPrescriberService,  Dorrezo.Sdk.SureScripts.Impl";
      private ConnectorInfo _ConnectorInfo;

      /// <summary>
      /// Gets the implemented service interface
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.ServiceInterface"/>
      [Category("Internal")]
      public Type ServiceInterface
      {
         get
         {
            return typeof(IPrescriberService);
         }
      }

      /// <summary>
      /// Gets the service implementation
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.ServiceImplementation"/>
      [Category("Internal")]
      public Type ServiceImplementation
      {
         get
         {
            return Type.GetType(_DefaultServiceImplementation);
         }
      }

      /// <summary>
      /// Gets the optional service registration initializer
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.ServiceRegistrationInitializer"/>
      [Category("Internal")]
      public IInitializable ServiceRegistrationInitializer
      {
         get
         {
            // No registration initializer is supplied; callers must accept null here.
            return null;
         }
      }

      /// <summary>
      /// Gets the module name
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.ModuleName"/>
      [Category("Internal")]
      public string ModuleName
      {
         get
         {
            return _ModuleName;
         }
      }

      /// <summary>
      /// Gets the service scope
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.ServiceScope"/>
      [Category("Internal")]
      public ServiceScope ServiceScope
      {
         get
         {
            // Container scope is returned for every instance, whatever ConnectorInfo holds.
            return ServiceScope.Container;
         }
      }

      /// <summary>
      /// Returns the value for a named property
      /// </summary>
      /// <param name='name'>The property name, cannot be null</param>
      /// <exception cref="System.ArgumentNullException">Will be thrown if name is null</exception> 
      /// <exception cref="System.ArgumentException">Will be thrown if a property name is invalid</exception> 
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.GetProperty"/>
      public object GetProperty(string name)
      {
         if (name == null) {
            throw new ArgumentNullException("name");
         }

         // The match ignores case and uses the invariant culture, so "connectorinfo" and
         // "CONNECTORINFO" both select the same field.
         if (string.Compare(name, "ConnectorInfo", true, CultureInfo.InvariantCulture) == 0) {
            return _ConnectorInfo;
         } else {
            // Every other name fails, matching the single entry in AvailableProperties.
            throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
         }
      }

      /// <summary>
      /// Sets the value for a named property; property names are case insensitive
      /// </summary>
      /// <param name='name'>The property name, cannot be null</param>
      /// <param name='value'>The property value</param>
      /// <exception cref="System.ArgumentNullException">Will be thrown if name is null</exception> 
      /// <exception cref="System.ArgumentException">Will be thrown if a property value can not be resolved as identified by the property name</exception> 
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.SetProperty"/>
      public void SetProperty(string name, object value)
      {
         if (name == null) {
            throw new ArgumentNullException("name");
         }

         if (string.Compare(name, "ConnectorInfo", true, CultureInfo.InvariantCulture) == 0) {
            // A direct cast: a value of any other type throws InvalidCastException, while null is
            // accepted and clears the stored info.
            _ConnectorInfo = (ConnectorInfo)value;
         } else {
            throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
         }
      }

      /// <summary>
      /// Gets the list of optional properties supported
      /// </summary>
      [Category("Internal")]
      public string[] AvailableProperties
      {
         get
         {
            // The static array itself is returned, so a caller that writes into it changes the
            // list for every instance.
            return _AvailableParameters;
         }
      }

      /// <summary>
      /// Keep this list in step with the names accepted by GetProperty, SetProperty and
      /// GetPropertyValueType.
      /// </summary>
      private  readonly static string[] _AvailableParameters = new string[] {"ConnectorInfo"};

      /// <summary>
      /// Returns the property Type for a named property
      /// </summary>
      /// <param name='name'>The property name, cannot be null</param>
      /// <exception cref="System.ArgumentNullException">Will be thrown if name is null</exception> 
      /// <exception cref="System.ArgumentException">Will be thrown if a property name is invalid</exception> 
      /// <seealso cref="Dorrezo.Sdk.Runtime.Spi.IServiceQualifier.GetPropertyValueType"/>
      public Type GetPropertyValueType(string name)
      {
         if (name == null) {
            throw new ArgumentNullException("name");
         }

         // Same case-insensitive rule as GetProperty, so every accepted name reports the
         // ConnectorInfo type.
         if (string.Compare(name, "ConnectorInfo", true, CultureInfo.InvariantCulture) == 0) {
            return typeof(ConnectorInfo);
         } else {
            throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, _ServiceQualifier_PropertyDoesNotExist, name));
         }
      }

      /// <summary>
      /// Gets or sets the SureScripts pharmacy connector info meta data
      /// </summary>
      /// <seealso cref="Dorrezo.Sdk.SureScripts.Data.ConnectorInfo"/>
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
   }
}

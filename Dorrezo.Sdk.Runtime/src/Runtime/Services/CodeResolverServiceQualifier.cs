using System;

using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services.Internal;

namespace Dorrezo.Sdk.Runtime.Services
{

  /// <summary>
  /// Service qualifier for the custom service.
  /// </summary>
  public class CodeResolverServiceQualifier : IServiceQualifier
  {
    /// <summary>
    /// This is the only state. It is not listed in AvailableProperties and cannot be reached
    /// through GetProperty.
    /// </summary>
    private string _VocabularyContext;

    #region IServiceQualifier Members

    /// <summary>
    /// The service interface of the <see cref="ICodeResolverService"/> service.
    /// </summary>
    /// <value>The service interface of the custom service.</value>
    public Type ServiceInterface
    {
      get { return typeof(ICodeResolverService); }
    }

    /// <summary>
    /// The service scope of the custom service.
    /// </summary>
    /// <value>The <see cref="ServiceScope.Public">Public</see> scope.</value>
    public ServiceScope ServiceScope
    {
      get { return ServiceScope.Public; }
    }

    /// <summary>
    /// The name of the SDK module that the service implementation belongs to.
    /// </summary>
    /// <value>The name of the module.</value>
    public string ModuleName
    {
      // Fixed module name; lookups and registrations using this qualifier go under "codes".
      get { return "codes"; }
    }

    /// <summary>
    /// The service implementation of the custom service.
    /// </summary>
    /// <value>The implementation of the service.</value>
    public Type ServiceImplementation
    {
      get { return typeof(CodeResolverService); }
    }

    /// <summary>
    /// Service registration initializer
    /// </summary>
    public IInitializable ServiceRegistrationInitializer
    {
      // No initializer object is supplied for registration.
      get { return null; }
    }

    /// <summary>
    /// Getter that may be used for instances with non-existent properties.
    /// </summary>
    /// <param name="name">Property name</param>
    /// <returns>null</returns>
    public object GetProperty(string name)
    {
      // Returns null for every name, including "VocabularyContext".
      return null;
    }

    /// <summary>
    /// Setter that may be used for instances with non-existent properties.
    /// </summary>
    /// <param name="name">Property name.</param>
    /// <param name="value">Property value.</param>
    public void SetProperty(string name, object value)
    {
    }

    /// <summary>
    /// Fixed property for contextual validation services (4.2).
    /// </summary>
    public string[] AvailableProperties
    {
      // A new empty array is returned on each call, so callers cannot change shared state through
      // it.
      get { return new string[] { }; }
    }

    /// <summary>
    /// Type of the property for contextual validation services (4.2).
    /// </summary>
    /// <param name="name">Property name</param>
    /// <returns>null since we have no properties</returns>
    public Type GetPropertyValueType(string name)
    {
      // Null for any name, matching the empty AvailableProperties.
      return null;
    }
    #endregion

    /// <summary>
    /// Vocabulary context of the qualifier for CodeResolverService
    /// </summary>
    public string VocabularyContext
    {
      get { return _VocabularyContext; }
      set { _VocabularyContext = value; }
    }
  }
}

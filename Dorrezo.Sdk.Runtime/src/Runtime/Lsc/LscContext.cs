using System;
using System.Collections.Generic;
using System.Globalization;
using Dorrezo.Sdk.Runtime.Spi;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Lsc
{
  /// <summary>
  /// The API for accessing container contexts and services.
  /// Instances shared with service implementations.
  /// Repository implements most functionality, but CreateServiceInstance* and the Context caches are here.
  /// </summary>
  public class LscContext : ILscContext
  {
    private IServiceQualifier _ServiceQualifier;
    private ServiceRepository _Repository;

    /// <summary>
    /// One dictionary per scope. A scope exists only after its setter below has run; Set, Contains
    /// and Get treat a missing scope as empty.
    /// </summary>
    internal Dictionary<ContextScope, Dictionary<string, object>> _Contexts = new Dictionary<ContextScope, Dictionary<string, object>>();

    private string _Module;
    private Type _ServiceInterface;
    private Type _ServiceImplementation;

    /// <summary>
    /// Instances are initiated by the ServiceRepository
    /// </summary>
    /// <param name="module"></param>
    /// <param name="serviceInterface"></param>
    /// <param name="serviceImplementation"></param>
    public LscContext(string module, Type serviceInterface, Type serviceImplementation)
    {
      _Module = module;
      _ServiceInterface = serviceInterface;
      _ServiceImplementation = serviceImplementation;
    }

    /// <summary>
    /// These setters replace the whole scope dictionary with the caller's instance, so entries are
    /// shared with whoever supplied it.
    /// </summary>
    internal Dictionary<string, object> ContainerContext { set { _Contexts[ContextScope.Container] = value; } }
    internal Dictionary<string, object> ModuleContext { set { _Contexts[ContextScope.Module] = value; } }

    internal Dictionary<string, object> ServiceContext { set { _Contexts[ContextScope.Service] = value; } }
    internal Dictionary<string, object> SessionContext
    {
      // The indexer throws KeyNotFoundException if no session context has been assigned.
      get { return _Contexts[ContextScope.Session]; }
      set { _Contexts[ContextScope.Session] = value; }
    }

    /// <summary>
    /// Context holds a reference to current qualifier
    /// </summary>
    public IServiceQualifier ServiceQualifier
    {
      get { return _ServiceQualifier; }
      set { _ServiceQualifier = value; }
    }

    /// <summary>
    /// Context holds reference to Repository (to prepare for hiding it)
    /// </summary>
    public ServiceRepository Repository
    {
      get { return _Repository; }
      set { _Repository = value; }
    }

    /// <summary>
    /// Getter for dispatcher in service implementations.
    /// Wraps repositories CreateServiceInstance calls to provide appropriate context object for the new instance.
    /// </summary>
    /// <param name="qualifier"></param>
    /// <returns></returns>
    public object GetService(IServiceQualifier qualifier)
    {
      // Get Repository to register service instances
      // in case this has not been done yet (may be unsupported
      // naming or module design)
      try
      {
        // Registration comes before instance creation, so the service is known to the repository
        // before CreateServiceInstance runs. Any failure is wrapped with the names of both sides.
        _Repository.RegisterService(qualifier);
      }
      catch (Exception exc)
      {
        // Each null is replaced by "null" so the message can always be built.
        string msg = string.Format(CultureInfo.InvariantCulture,
          SR.LscContextImpl_FailRegisterService,
          (qualifier != null) ? qualifier.ServiceInterface.ToString() : "null",
          (qualifier != null) ? qualifier.ModuleName : "null",
          (_ServiceInterface != null) ? _ServiceInterface.ToString() : "null",
          (_Module != null) ? _Module : "null");

        throw new InternalException(msg, exc, RuntimeErrorCode.LscContextFailRegisterService);
      }

      // Use session context for now
      return _Repository.CreateServiceInstance(qualifier, _Module, _ServiceInterface, _ServiceImplementation, SessionContext);
    }

    /// <summary>
    /// Implementation of ILscContext interface, api to manage container contexts
    /// </summary>
    /// <param name="scope"></param>
    /// <param name="name"></param>
    /// <param name="value"></param>
    public void Set(ContextScope scope, string name, object value)
    {
      // Names are lower-cased with the invariant culture, so "UserName" and "username" are the
      // same key; Contains and Get do the same. A null name throws here.
      string lname = name.ToLower(CultureInfo.InvariantCulture);
      Dictionary<string, object> dict = null;
      if (_Contexts.TryGetValue(scope, out dict))
      {
        // If the scope has no dictionary, the value is silently dropped.
        dict[lname] = value;
      }
    }

    /// <summary>
    /// Check if there is an instance with given scope and name
    /// </summary>
    /// <param name="scope">scope to look in</param>
    /// <param name="name">name to look for</param>
    /// <returns>true iff there is a named context entry in the given scope</returns>
    public bool Contains(ContextScope scope, string name)
    {
      string lname = name.ToLower(CultureInfo.InvariantCulture);
      Dictionary<string, object> dict = null;
      if (_Contexts.TryGetValue(scope, out dict))
      {
        object value = null;
        if (dict.TryGetValue(lname, out value))
        {
          return true;
        }
      }
      return false;
    }

    /// <summary>
    /// Retrive one context entry by name and scope.
    /// </summary>
    /// <param name="scope">scope, where the entry could be found</param>
    /// <param name="name">name of the entry</param>
    /// <returns>found entry (any object) or null</returns>
    public object Get(ContextScope scope, string name)
    {
      string lname = name.ToLower(CultureInfo.InvariantCulture);
      Dictionary<string, object> dict = null;
      if (_Contexts.TryGetValue(scope, out dict))
      {
        object value = null;
        if (dict.TryGetValue(lname, out value))
        {
          return value;
        }
      }
      // Null is returned both for a missing entry and for an entry stored as null; use Contains to
      // tell them apart.
      return null;
    }

    /// <summary>
    /// Retrieve all context entries in a given scope.
    /// </summary>
    /// <param name="scope">context scope (as configured)</param>
    /// <returns>array of configured entries in scope (possibly empty)</returns>
    public string[] GetAttributeNames(ContextScope scope)
    {
      Dictionary<string, object> dict = null;
      if (_Contexts.TryGetValue(scope, out dict))
      {
        // The keys are copied, so changes to the returned array do not touch the context.
        string[] entries = new string[dict.Keys.Count];
        dict.Keys.CopyTo(entries, 0);
        return entries;
      }
      // An unassigned scope returns null, not an empty array.
      return null; // Should not happen since all scopes are fixed at startup
    }
  }
}

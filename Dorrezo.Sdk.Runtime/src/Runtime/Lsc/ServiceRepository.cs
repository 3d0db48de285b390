/*
 * Keeps a registry of service modules keyed by module name, each holding context maps indexed by
 * service interface and implementation, and creates service instances on request. RegisterService
 * must have run for a qualifier's module before an instance or context is built for it, because
 * CreateLscContext looks that module up by name. CreateServiceInstance first checks the
 * qualifier's scope against the caller's module, interface and implementation. It then builds a
 * context that shares the repository-wide container map, the module map and the per-service map.
 * That context goes to the new instance if it implements IInitializable.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi;

namespace Dorrezo.Sdk.Runtime.Lsc
{
    /// <summary>
    /// Service repository, manages service instance contexts
    /// </summary>
    public sealed class ServiceRepository 
    {
        /// <summary>
        /// Maps module name to module. Lookups and additions in RegisterService lock this
        /// dictionary, while ExistsService and CreateLscContext read it without that lock.
        /// </summary>
        private Dictionary<string, LscModule> _Modules = new Dictionary<string, LscModule>();
        /// <summary>
        /// Handed by reference as ContainerContext to every context this repository creates, so a
        /// value one service stores here is visible to all others.
        /// </summary>
        private Dictionary<string, object> _ContainerContext = new Dictionary<string, object>();

        /// <summary> 
        /// Instantiates the service for a given service qualifier 
        /// </summary> 
        /// <param name="qualifier">object holding service implementation details</param> 
        public void RegisterService(IServiceQualifier qualifier)
        {
            if (qualifier == null)
            {
                throw new ArgumentNullException("qualifier");
            }
            LscModule lscModule = null;

            // The module lookup and creation is locked on _Modules; the registration below is
            // locked on the module.
            lock(_Modules)
            {
                // The first qualifier naming a module creates its LscModule, and later qualifiers
                // with the same ModuleName reuse it. For example, two services in module
                // "repository" share one ContextMap.
                if (!_Modules.ContainsKey(qualifier.ModuleName))
                {
                    lscModule = new LscModule();
                    _Modules.Add(qualifier.ModuleName, lscModule);
                }
                else { lscModule = _Modules[qualifier.ModuleName]; }
            }
            // The interface and implementation checks come after the module lookup, so a qualifier
            // that fails them still leaves a module entry under its name.
            Type serviceInterface = qualifier.ServiceInterface;
            if (serviceInterface == null)
            {
                throw new InternalException(SR.Core_LscUnknownServiceInterface, RuntimeErrorCode.LscUnknownServiceInterface);
            }
            Type serviceImplementation = qualifier.ServiceImplementation;
            if (serviceImplementation == null)
            {
                throw new InternalException(SR.Core_LscUnknownServiceImplementation, RuntimeErrorCode.LscUnknownServiceImplementation);
            }

            // Registering the same interface and implementation pair again does nothing. The
            // existing service context map is kept, and the registration initializer runs only the
            // first time.
            lock (lscModule)
            {
                if (!lscModule.ExistsServiceContext(serviceInterface, serviceImplementation))
                {
                    lscModule.RegisterService(serviceInterface, serviceImplementation);
                    if (qualifier.ServiceRegistrationInitializer != null)
                    {
                        // The initializer gets a fresh session and no ServiceQualifier. It runs
                        // after the module registration, so its context already finds this
                        // service's context map.
                        ILscContext context = CreateLscContext(qualifier, null, false);
                        qualifier.ServiceRegistrationInitializer.Init(context);
                    }
                }
            }
        }

        /// <summary>
        /// Instantiates the service for a given service qualifier
        /// </summary>
        /// <param name="qualifier">object holding service implementation details</param>
        /// <returns>instance</returns>
        public object CreateServiceInstance(IServiceQualifier qualifier)
        {
            // With no caller details the caller counts as outside the container, so through this
            // overload only Public scoped services pass IsPermitted.
            return CreateServiceInstance(qualifier, (string)null, null, null);
        }

        /// <summary>
        /// Instantiates the service for a given service qualifier
        /// </summary>
        /// <param name="qualifier">object holding service implementation details</param>
        /// <param name="callerModule">module of the calling component</param>
        /// <param name="callerInterface">type of the service interface of the calling component</param>
        /// <param name="callerImpl">type of the service implementation of the calling component</param>
        /// <returns>instance</returns>
        public object CreateServiceInstance(IServiceQualifier qualifier, 
            string callerModule, Type callerInterface, Type callerImpl)
        {
            // A null session makes CreateLscContext start a new session dictionary holding a new
            // GUID.
            return CreateServiceInstance(qualifier, callerModule, callerInterface, callerImpl, null);
        }

        /// <summary>
        /// Instantiates the service for a given service qualifier
        /// </summary>
        /// <param name="qualifier">object holding service implementation details</param>
        /// <param name="callerModule">module of the calling component</param>
        /// <param name="callerInterface">type of the service interface of the calling component</param>
        /// <param name="callerImpl">type of the service implementation of the calling component</param>
        /// <param name="sessionContext">context values associated with the session</param>
        /// <returns>instance</returns>
        public  object CreateServiceInstance(IServiceQualifier qualifier, 
            string callerModule, Type callerInterface, Type callerImpl,
            Dictionary<string, object> sessionContext)
        {
            // Access is checked before a context is built, so a refused request throws without
            // creating a session or an instance.
            Type serviceClassImpl = GetServiceImplClass(qualifier, callerModule, callerInterface, callerImpl);
            ILscContext context = CreateLscContext(qualifier, sessionContext, true);

            return Instantiate(serviceClassImpl, context);
        }

        private Type GetServiceImplClass(
            IServiceQualifier qualifier, string callerModule, Type callerInterface, Type callerImpl)
        {
            
            // A permitted request always gets the qualifier's own implementation type; the caller
            // details never select a different one.
            bool permitted = IsPermitted(qualifier, callerModule, callerInterface, callerImpl);
            if (permitted) { return qualifier.ServiceImplementation; }

            string errorMessagePattern = SR.ServiceRepository_VisibilityException;
            string errorMessage = string.Format(CultureInfo.CurrentCulture,
                errorMessagePattern, qualifier.ServiceInterface.Name, qualifier.ModuleName);
            // A refusal raises InternalException with LscServiceAccessForbidden, and the message
            // names the requested interface and module.
            throw new InternalException(errorMessage, RuntimeErrorCode.LscServiceAccessForbidden);
        }

        private bool IsPermitted(
            IServiceQualifier qualifier, string callerModule, Type callerInterface, Type callerImpl)
        {
            ServiceScope serviceScope = qualifier.ServiceScope;

            // A caller with no module or no interface is treated as outside the container and only
            // reaches Public scoped services.
            if (callerModule == null || callerInterface == null)
            {
                // for integration support --> lsc.get(iface) will be called from outside of repository contanier.
                if (serviceScope == ServiceScope.Public) { return true;} 
            }
            else
            {
                if (serviceScope == ServiceScope.Public) { return true; }
                // Container scope admits a caller only if the caller's own interface and
                // implementation pair is registered in the module it names. A caller claiming
                // module "repository" with an unregistered implementation is refused.
                if (serviceScope == ServiceScope.Container) { return ExistsService(callerModule, callerInterface, callerImpl); }
                // Module scope needs an exact, case-sensitive match between the caller's module
                // name and the qualifier's.
                if (serviceScope == ServiceScope.Module && qualifier.ModuleName.Equals(callerModule)) { return true; }
            }
            // Any other scope, and any non-Public service requested from outside the container,
            // ends here as refused.
            return false;
        }

        private bool ExistsService(string moduleName, Type serviceInterface, Type serviceImpl)
        {
            LscModule module = null;
            // An unknown module name gives false rather than an exception.
            if (_Modules.TryGetValue(moduleName, out module))
            {
                return module.ExistsServiceContext(serviceInterface, serviceImpl);
            }
            return false;
        }

        private ILscContext CreateLscContext(IServiceQualifier qualifier, 
            Dictionary<string, object> sessionContext, bool setQualifier)
        {
            LscContext context = new LscContext(qualifier.ModuleName, qualifier.ServiceInterface, qualifier.ServiceImplementation);

            context.Repository = this;
            // Every context gets the same container dictionary object, not a copy.
            context.ContainerContext = _ContainerContext;
            // With no session passed, each call starts a new session with its own GUID under
            // "Dorrezo_SessionGuid".
            if (sessionContext == null)
            {
                context.SessionContext = new Dictionary<string, object>();
                context.SessionContext["Dorrezo_SessionGuid"] = Guid.NewGuid().ToString();
            }
            else
            {
                // A passed session dictionary is used by reference, so services created with the
                // same dictionary see each other's session values.
                context.SessionContext = sessionContext;
            }
            if (setQualifier)
            {
                // Only instance creation sets ServiceQualifier; contexts for registration
                // initializers leave it unset.
                context.ServiceQualifier = qualifier;
            }
            
            // The indexer throws KeyNotFoundException for a module that was never registered, so
            // RegisterService must come first for this qualifier's module.
            LscModule module = _Modules[qualifier.ModuleName];
            if (module != null)
            {
                context.ModuleContext = module.ContextMap;
                // ServiceContext is null when the module exists but this interface and
                // implementation pair is not registered in it.
                context.ServiceContext = module.GetServiceContext(qualifier.ServiceInterface, qualifier.ServiceImplementation);
            }

            return context;
        }

        /// <summary>
        /// Prefers a public static parameterless method whose return type is exactly the
        /// implementation type. If none is found, it uses the public parameterless constructor, and
        /// the result then receives the context through IInitializable.Init.
        /// </summary>
        private static object Instantiate(Type serviceClassImpl, ILscContext context)
        {
            object service = null;

            // Use Factory method instead of default constructor
            // if public constructor without parameters is missing.
            try
            {
                MethodInfo[] methods= serviceClassImpl.GetMethods(BindingFlags.Static | BindingFlags.Public);
                foreach (MethodInfo method in methods)
                {
                    // Only the first match, in the order GetMethods returns, is invoked.
                    if (method.GetParameters().Length == 0 && method.ReturnType == serviceClassImpl)
                    {
                        service = method.Invoke(null, null);
                        break;
                    }
                }
                // If no factory matches, or a factory returns null, the constructor is used
                // instead.
                if (service == null) { service = Activator.CreateInstance(serviceClassImpl); }
                if (service != null)
                {
                    IInitializable initializable = service as IInitializable;
                    if (initializable != null)
                    {
                        initializable.Init(context);
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure in the factory, the constructor or Init is wrapped in
                // InternalException with LscCannotCreateServiceInstance. The message gets the
                // inner exception text and its stack trace appended.
                string errorMessagePattern = SR.ServiceRepository_Instantiate;
                string errorMessage = string.Format(CultureInfo.CurrentCulture,
                    errorMessagePattern,
                    serviceClassImpl != null ? serviceClassImpl.ToString() : "null",
                    context != null ? "context" : "null");
                errorMessage = errorMessage + "\n" + ex.ToString() + "\n" + ex.StackTrace;
                throw new InternalException(errorMessage, ex, RuntimeErrorCode.LscCannotCreateServiceInstance);
            }
            return service;
        }

        /// <summary>
        /// Holds per-module state: one module-wide context map, and a two-level index from
        /// interface to implementation to that service's own context map.
        /// </summary>
        private class LscModule 
        {
            private Dictionary<string, object> _ContextMap = new Dictionary<string, object>();
            private Dictionary<Type, Dictionary<Type, Dictionary<string, object>>> _ServiceContexts = 
                new Dictionary<Type, Dictionary<Type, Dictionary<string, object>>>();

            public Dictionary<string, object> ContextMap { get { return _ContextMap; } }

            /// <summary>
            /// Returns null when either the interface or the implementation is not registered.
            /// </summary>
            public Dictionary<string, object> GetServiceContext(Type serviceInterface, Type serviceImplementation)
            {
                Dictionary<Type, Dictionary<string, object>> byImplMap = null;
                if (_ServiceContexts.TryGetValue(serviceInterface, out byImplMap))
                {
                    Dictionary<string, object> context = null;
                    if (byImplMap.TryGetValue(serviceImplementation, out context))
                    {
                        return context;
                    }
                }
                return null;
            }

            public bool ExistsServiceContext(Type serviceInterface, Type serviceImplementation)
            {
                Dictionary<Type, Dictionary<string, object>> byImplMap = null;
                if (_ServiceContexts.TryGetValue(serviceInterface, out byImplMap))
                {
                    if (byImplMap.ContainsKey(serviceImplementation)) { return true; }
                }
                return false;
            }

            public void RegisterService(Type serviceInterface, Type serviceImplementation)
            {
                if (serviceInterface == null)
                {
                    throw new ArgumentNullException("serviceInterface");
                }
                if (serviceImplementation == null)
                {
                    throw new ArgumentNullException("serviceImplementation");
                }
                Dictionary<Type, Dictionary<string, object>> byImplMap = null;
                if (!_ServiceContexts.TryGetValue(serviceInterface, out byImplMap))
                {
                    byImplMap = new Dictionary<Type, Dictionary<string, object>>();
                    _ServiceContexts[serviceInterface] = byImplMap;
                }
                // Registering a pair again replaces its context map with a new empty one.
                // ServiceRepository.RegisterService avoids this by checking ExistsServiceContext
                // first.
                byImplMap[serviceImplementation] = new Dictionary<String, object>();
            }
        }
    }
}

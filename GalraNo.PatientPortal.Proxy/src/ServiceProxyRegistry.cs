/*
 * Registers service proxies with StructureMap by scanning the calling assembly for concrete types
 * whose base chain includes ProxyBase<T>, and maps each T to that type. Proxies are not built
 * during the scan. When the container resolves T, CreateInstance reads the base address from app
 * settings, calls the type's string constructor, and lets the container fill its properties.
 */
using System;
using System.Configuration;
using System.Reflection;
using StructureMap;
using StructureMap.Graph;
using StructureMap.Configuration.DSL;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Contract;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// IoC registry for patient portal services
    /// </summary>
    public sealed class ServiceProxyRegistry : Registry
    {
        /// <summary>
        /// Initializes a new instance of the ServiceProxyRegistry class.
        /// </summary>
        public ServiceProxyRegistry()
        {
            {
                // using this setting all interfaces deriving from IService 
                // are automatically registered with their corresponding proxy
                Scan(
                    delegate(IAssemblyScanner scanner)
                    {
                        // Only types in the assembly that invokes this constructor are scanned.
                        scanner.TheCallingAssembly();
                        scanner.Convention<Scanner>();
                    }
               );
            }
        }

        private class Scanner : IRegistrationConvention
        {
            void IRegistrationConvention.ScanTypes(StructureMap.Graph.Scanning.TypeSet types, Registry registry)
            {
                // Concrete types only, so abstract bases and interfaces are never registered.
                foreach (Type type in types.FindTypes(StructureMap.Graph.Scanning.TypeClassification.Concretes))
                {
                    Type proxyType;
                    if (GetProxyInterface(type, out proxyType))
                    {
                        Type concreteType = type;
                        // Each proxy is a named instance keyed by class name, so two proxies for
                        // one interface coexist. The lambda delays construction until resolution.
                        registry.For(proxyType).Use(concreteType.Name, context => CreateInstance(context, concreteType, proxyType));
                    }
                }
            }

            private bool GetProxyInterface(Type type, out Type proxyType)
            {
                proxyType = null;

                Type currentType = type;

                // Walks up base types. A class deriving from an intermediate base that extends
                // ProxyBase<IX> yields IX, and the first match wins.
                while (currentType != null)
                {
                    if (currentType.IsGenericType && (currentType.GetGenericTypeDefinition() == typeof(ProxyBase<>)))
                    {
                        proxyType = currentType.GetGenericArguments()[0];

                        return true;
                    }

                    currentType = currentType.BaseType;
                }

                // The chain reached object without a match, so the type is skipped.
                return false;
            }

            private static object CreateInstance(IContext context, Type concreteType, Type proxyType)
            {
                // Read on every resolution, so a missing setting fails only when a proxy is
                // requested.
                string baseAddress = ConfigurationManager.AppSettings["PatientPortalServices/BaseAddress"];

                if (string.IsNullOrEmpty(baseAddress))
                {
                    throw new InvalidOperationException("Configuration element 'PatientPortalServices/BaseAddress' not defined");
                }

                // Needs a public constructor taking a single string, or Activator throws.
                Object proxy = Activator.CreateInstance(concreteType, baseAddress);
                
                // The container did not construct this object, so BuildUp applies its property
                // injection afterwards.
                context.BuildUp(proxy);
                return proxy;
            }
        }
    }
}

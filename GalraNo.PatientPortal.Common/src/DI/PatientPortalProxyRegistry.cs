/*
 * Registers client proxy classes as the implementations of the service interfaces they stand for.
 * Each constructor stores the default base address and hands it to a Scanner convention. Scanning
 * covers the calling assembly and any extra assemblies given, limited to the namespace that
 * contains IService. For each scanned type, Scanner.Process tries a special-case registration and
 * otherwise calls RegisterAsDefault. RegisterAsDefault maps a service interface to the proxy
 * class, per request, and supplies the base address as the proxy's constructor argument.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Configuration.DSL.Expressions;
using StructureMap.Graph;
using StructureMap.Pipeline;

using GalraNo.iFX.Proxy;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class PatientPortalProxyRegistry
        : Registry
    {
        private class Scanner : IRegistrationConvention
        {
            /// <summary>
            /// Base address passed to every proxy this convention registers.
            /// </summary>
            private string m_DefaultServicesBaseAddress;

            public Scanner(string defaultServiceBaseAddress)
            {
                m_DefaultServicesBaseAddress = defaultServiceBaseAddress;
            }
            void IRegistrationConvention.ScanTypes(StructureMap.Graph.Scanning.TypeSet types, Registry registry)
            {
                foreach (Type type in types.AllTypes())
                    Process(type, registry);
            }

            private void Process(Type type, Registry registry)
            {
                if( type == null )
                    throw new ArgumentNullException("type");
                if( registry == null )
                    throw new ArgumentNullException("registry");

                // When TryRegisterAsSpecialCase returns false, the type goes to the default proxy
                // registration.
                if( !TryRegisterAsSpecialCase(type, registry) )
                {
                    RegisterAsDefault(type, registry);
                }
            }

            /// <summary>
            /// Does nothing for a type that derives from no ProxyBase&lt;I&gt; of one of its own
            /// IService-derived interfaces I.
            /// </summary>
            private void RegisterAsDefault(Type concreteType, Registry registry)
            {
                // find interface types that are agregate service (i.e., which derive from IService)

                foreach( var svcIface in concreteType.GetInterfaces().Where(x => typeof(IService).IsAssignableFrom(x)) )
                {
                    var proxyType = typeof(ProxyBase<>);
                    var baseProxyType = proxyType.MakeGenericType(svcIface);
                    
                    // Example: PatientProxy : ProxyBase<IPatientService>, with IPatientService :
                    // IService. GetInterfaces yields both IPatientService and IService. Only
                    // ProxyBase<IPatientService> is a base of PatientProxy, so IPatientService is
                    // the interface registered. The loop stops at the first match, in whatever
                    // order GetInterfaces returns.
                    if( baseProxyType.IsAssignableFrom(concreteType) )
                    {
                        // by convention, the leaf service type is the first generic argument
                        // of the base (proxy) class in the service-derivation mix-in
                        var leafServiceType = baseProxyType.GetGenericArguments()[0];

                        // The concrete proxy must have a string constructor parameter named
                        // baseAddress, or the Ctor lookup cannot bind the stored address.
                        registry
                            .For(leafServiceType)
                            .LifecycleIs(new UniquePerRequestLifecycle())
                            .Use(concreteType)
                            .Ctor<string>("baseAddress")
                            .Is(m_DefaultServicesBaseAddress);

                        // we're done
                        break;
                    }
                }
            } 

            private bool TryRegisterAsSpecialCase(Type type, Registry registry)
            {
                return false;
            }
        }

        private string m_DefaultServicesBaseAddress;

        public PatientPortalProxyRegistry(string defaultServiceBaseAddress)
        {
            m_DefaultServicesBaseAddress = defaultServiceBaseAddress;
            // Captured here in the constructor's own frame, so it names the assembly that called
            // this constructor rather than a caller of the lambda.
            var callingAssembly = Assembly.GetCallingAssembly();

            Scan(scanner =>
            {
                // Also registers each scanned IService implementation as an instance of IService
                // itself.
                scanner.AddAllTypesOf<IService>();
                scanner.Assembly(callingAssembly);
                scanner.TheCallingAssembly();
                // Restricts the scanned types to the namespace that holds IService.
                scanner.IncludeNamespaceContainingType<IService>();
                scanner.With(new Scanner(m_DefaultServicesBaseAddress));
            });
        }

        /// <summary>
        /// additionalAssemblies is enumerated during scan setup and must not be null.
        /// </summary>
        public PatientPortalProxyRegistry(string defaultServiceBaseAddress, IEnumerable<Assembly> additionalAssemblies)
        {
            m_DefaultServicesBaseAddress = defaultServiceBaseAddress;
            var callingAssembly = Assembly.GetCallingAssembly();

            Scan(scanner =>
            {
                scanner.AddAllTypesOf<IService>();
                scanner.Assembly(callingAssembly);
                scanner.TheCallingAssembly();
                scanner.IncludeNamespaceContainingType<IService>();
                foreach(var asm in additionalAssemblies)
                    scanner.Assembly(asm);
                scanner.With(new Scanner(m_DefaultServicesBaseAddress));

            });
        }

        private bool IncludeAssembly(Assembly asm)
        {
            return asm.FullName.StartsWith("GalraNo.");
        }

        private bool IncludeType(Type t)
        {
            var isConcreteType = t.IsClass && !t.IsAbstract;
            var isaServiceType = typeof(IService).IsAssignableFrom(t);
            var isServiceProxy = false;

            foreach( var svcIface in t.GetInterfaces().Where(x => typeof(IService).IsAssignableFrom(x)) )
            {
                if( typeof(ProxyBase<>).MakeGenericType(svcIface).IsAssignableFrom(t) )
                {
                    isServiceProxy = true;
                    break;
                }
            }

            var includeMe = isConcreteType && isaServiceType && isServiceProxy;
            return includeMe;
        }

    }
}

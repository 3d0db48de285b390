/*
 * Pairs concrete classes with their abstract base classes in StructureMap, so that asking for the
 * base yields the concrete class, with a new instance per request. The three constructors differ
 * only in which assemblies are scanned. IncludeType filters the scanned types. The nested Scanner
 * convention then registers each type that passes the filter against its direct base type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Pipeline;
using StructureMap.Graph;
using GalraNo.iFX.Server.Core;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;


namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class AbstractClassConventionRegistry
        : Registry
    {
        /// <summary>
        /// Registration convention whose ScanTypes hands every type from the scanned set to
        /// Process.
        /// </summary>
        private class Scanner : IRegistrationConvention
        {
            void IRegistrationConvention.ScanTypes(StructureMap.Graph.Scanning.TypeSet types, Registry registry)
            {
                foreach (Type type in types.AllTypes())
                    Process(type, registry);
            }

            /// <summary>
            /// Uses type.BaseType without a null check; IncludeType only admits types whose base is
            /// non-null, so scanning must keep that filter.
            /// </summary>
            private void Process(Type type, Registry registry)
            {
                if( type == null )
                    throw new ArgumentNullException("type");
                if( registry == null )
                    throw new ArgumentNullException("registry");

                // concrete type will be the child of the given type; configure the relationship
                // using UniquePerRequest lifecycle
                registry
                    .For(type.BaseType)
                    .LifecycleIs(new UniquePerRequestLifecycle())
                    .Use(type);
            }
        }

        public AbstractClassConventionRegistry()
        {
            Scan(scanner =>
            {
                // The convention works on the types that IncludeType lets through, from whichever
                // assemblies are added below.
                scanner.Convention<Scanner>();
                scanner.Include(IncludeType);
                scanner.TheCallingAssembly();
            });
        }

        public AbstractClassConventionRegistry(Assembly assembly)
        {
            Scan(scanner =>
            {
                scanner.Convention<Scanner>();
                scanner.Include(IncludeType);
                scanner.Assembly(assembly);
            });
        }

        /// <summary>
        /// additionalAssemblies is enumerated while the scan is configured, so it must not be null.
        /// </summary>
        public AbstractClassConventionRegistry(IEnumerable<Assembly> additionalAssemblies)
        {
            Scan(scanner =>
            {
                scanner.Convention<Scanner>();
                scanner.Include(IncludeType);
                scanner.TheCallingAssembly();
                foreach(var asm in additionalAssemblies)
                    scanner.Assembly(asm);

            });
        }

        private bool IncludeAssembly(Assembly asm)
        {
            return asm.FullName.Contains("GalraNo.");
        }

        private bool IncludeType(Type t)
        {
            var isConcreteType = t.IsClass && !t.IsAbstract;
            var isDervivedType = t.BaseType != null && t.BaseType.IsAbstract;
            // The match is on Name, without the namespace, and is case-sensitive: OrderService
            // deriving from abstract OrderServiceBase is included, but OrderService deriving from
            // abstract ServiceBase is not.
            var isDefaultAbstractType = t.BaseType != null && t.BaseType.Name.Equals(t.Name + "Base");

            var includeMe = isConcreteType && isDervivedType && isDefaultAbstractType;
            return includeMe;
        }
    }
}

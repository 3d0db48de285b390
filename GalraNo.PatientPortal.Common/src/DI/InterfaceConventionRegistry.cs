/*
 * Registers types by StructureMap's default naming convention, so that an interface IName maps to
 * the class Name. Any type carrying IntranetServiceBehaviorAttribute or
 * InProcServiceBehaviorAttribute is left out.
 */
using System;
using System.Linq;
using System.Reflection;

using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Graph;

using GalraNo.iFX.Server.Core;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed partial class InterfaceConventionRegistry
        : Registry
    {
        public InterfaceConventionRegistry()
        {
            Scan(ScanAssemblies);
        }

        /// <summary>The same mapping over the one assembly given.</summary>
        public InterfaceConventionRegistry(Assembly assembly)
        {
            Scan(scanner =>
            {
                scanner.Assembly(assembly);
                // Exclude drops the types its predicate accepts, so the inclusion test is negated
                // here.
                scanner.Exclude(t => !IncludeType(t));
                scanner.WithDefaultConventions();
            });
        }

        private bool IncludeType(Type t)
        {
            // GetCustomAttributes(true) also looks at base classes, so a type can be excluded by
            // an attribute declared on an ancestor, if that attribute is inheritable.
            bool isIntSvc = t.GetCustomAttributes(true).Count(x => x is IntranetServiceBehaviorAttribute) > 0;
            bool isInProcSvc = t.GetCustomAttributes(true).Count(x => x is InProcServiceBehaviorAttribute) > 0;

            return !isIntSvc && !isInProcSvc;
        }

        private static bool IncludeAssembly(Assembly asm) => asm.FullName.Contains("GalraNo.");
    }
}

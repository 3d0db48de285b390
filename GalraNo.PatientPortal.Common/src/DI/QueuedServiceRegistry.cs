using GalraNo.Core.DI;
using StructureMap;
using System;
using System.Linq;
using System.Reflection;
using StructureMap.Configuration.DSL;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Common.DI
{
    public abstract class QueuedServiceRegistry : Registry
    {
        #region Methods

        /// <summary>
        /// Matches "GalraNo." anywhere in the full name, not just at its start.
        /// </summary>
        protected static bool IncludeAssembly(Assembly asm)
        {
            if (asm == null)
                throw new ArgumentNullException("asm");

            return asm.FullName.Contains("GalraNo.");
        }

        /// <summary>
        /// A type qualifies only if it is a concrete GalraNo class with QueuedServiceBehavior and
        /// implements its matching I-prefixed service contract. A null Namespace throws here.
        /// </summary>
        protected static bool IncludeType(Type t)
        {
            if (t == null)
                throw new ArgumentNullException("t");

            bool interestingNamespace = t.Namespace.StartsWith("GalraNo.", StringComparison.OrdinalIgnoreCase);
            bool isConcreteType = t.IsClass && (t.IsAbstract == false);
            bool isQueuedServiceBehavior = t.GetCustomAttributes(false).Any(x => x is QueuedServiceBehaviorAttribute);

            bool hasInterestingInterface = t.GetInterfaces().Any(i => InterfaceIsInteresting(t, i));

            return interestingNamespace && isConcreteType && isQueuedServiceBehavior && hasInterestingInterface;
        }

        /// <summary>
        /// Matching is by exact, case-sensitive name: class Foo needs an interface named IFoo.
        /// </summary>
        protected static bool InterfaceIsInteresting(Type t, Type i)
        {
            //interface name = "I" + type name?
            if (i.Name.Equals("I" + t.Name))
            {
                // interface decorated with [ServiceContract]?
                if (i.GetCustomAttributes(false).Any(x => x is ServiceContractAttribute))
                {
                    return true;
                }

            }

            return false;
        }

        #endregion
    }
}

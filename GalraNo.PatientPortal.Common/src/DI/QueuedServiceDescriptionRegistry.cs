using System;
using System.Linq;
using System.Reflection;
using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Graph;

namespace GalraNo.PatientPortal.Common.DI
{
    /// <summary>
    /// Create conventional mappings/registrations for contracts and
    /// implementations; creates <see cref="QueuedServiceDescription"/>s from the implemented interfaces
    /// </summary>
    public sealed class QueuedServiceDescriptionRegistry : QueuedServiceRegistry
    {
        #region Scanner

        /// <summary>
        /// This convention records contract-to-implementation pairs in the shared collection but
        /// adds nothing to the registry it is given.
        /// </summary>
        private class Scanner : IRegistrationConvention
        {
            private QueuedServiceDescriptionCollection m_Descriptions;

            public Scanner(QueuedServiceDescriptionCollection descriptions)
            {
                m_Descriptions = descriptions;
            }

            #region IRegistrationConvention Members
            void IRegistrationConvention.ScanTypes(StructureMap.Graph.Scanning.TypeSet types, Registry registry)
            {
                foreach (Type type in types.AllTypes())
                    Process(type, registry);
            }

            private void Process(Type type, Registry registry)
            {
                if (type == null) throw new ArgumentNullException("type");
                if (registry == null) throw new ArgumentNullException("registry");
                // Only interfaces that InterfaceIsInteresting accepts for this type become service
                // descriptions.
                var interesting = type.GetInterfaces().Where(i => InterfaceIsInteresting(type, i));
                foreach (Type tcontract in interesting)
                {
                    QueuedServiceDescription desc = new QueuedServiceDescription()
                    {
                        ContractTypeHandle = tcontract.TypeHandle,
                        ImplementingTypeHandle = type.TypeHandle,
                    };
                    // The entry is assigned by indexer, so when two types implement the same
                    // contract, the one scanned last wins.
                    m_Descriptions[tcontract] = desc;
                }
            }

            #endregion
        }

        #endregion

        #region ctor()

        /// <summary>
        /// Create an instance of <see cref="QueuedServiceDescriptionRegistry"/> scanning the assemblies in the current directory
        /// </summary>
        /// <param name="serviceDescriptions">Collection receiving the discovered service descriptions</param>
        public QueuedServiceDescriptionRegistry(QueuedServiceDescriptionCollection serviceDescriptions)
        {
            Scan(scanner =>
            {
                // "." is the process's current directory, which is not always the application
                // folder, so which assemblies are found depends on how the host sets it.
                scanner.AssembliesFromPath(".");
                scanner.With(new Scanner(serviceDescriptions));
            });
        }

        /// <summary>
        /// Create an instance of <see cref="QueuedServiceDescriptionRegistry"/> scanning the given assembly
        /// </summary>
        /// <param name="serviceDescriptions">Collection receiving the discovered service descriptions</param>
        /// <param name="asm">Assembly to scan</param>
        public QueuedServiceDescriptionRegistry(QueuedServiceDescriptionCollection serviceDescriptions, Assembly asm)
        {
            Scan(scanner =>
            {
                scanner.Assembly(asm);
                scanner.With(new Scanner(serviceDescriptions));
            });
        }

        #endregion
    }
}

using System;

using StructureMap.Graph;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed partial class InterfaceConventionRegistry
    {
        /// <summary>
        /// Maps each interface IName to its class Name, in the GalraNo assemblies beside the program,
        /// leaving out the services that carry an intranet or in-process behaviour.
        /// </summary>
        private void ScanAssemblies(IAssemblyScanner scanner)
        {
            scanner.AssembliesFromApplicationBaseDirectory(IncludeAssembly);
            scanner.Exclude(t => !IncludeType(t));
            scanner.WithDefaultConventions();
        }
    }
}

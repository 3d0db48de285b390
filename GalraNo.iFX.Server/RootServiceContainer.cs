using System;
using System.Reflection;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>
    /// What the service containers scan.
    /// </summary>
    public static class RootServiceContainer
    {
        /// <summary>The assemblies of this product: those whose name starts with GalraNo.</summary>
        public static bool GalraNoAssemblies(Assembly assembly)
        {
            return assembly.FullName.StartsWith("GalraNo", StringComparison.OrdinalIgnoreCase);
        }
    }
}

/*
 * This StructureMap registry adds no registrations, so including it in a container changes
 * nothing.
 */
using GalraNo.Core.DI;
using StructureMap;
using StructureMap.Configuration.DSL;

namespace GalraNo.PatientPortal.Common.DI
{
    internal sealed class AppSettingsRegistry : Registry
    {
        #region .ctor

        #endregion
    }
}

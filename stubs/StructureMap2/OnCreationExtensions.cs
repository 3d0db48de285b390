// Stand-in for StructureMap 2's OnCreation(Action<T>) on a configured instance (StructureMap 4 takes an
// expression or a described action): the action runs on each instance the container builds.
using System;
using StructureMap.Pipeline;

namespace StructureMap
{
    public static class OnCreationExtensions
    {
        public static SmartInstance<TConcrete, TPlugin> OnCreation<TConcrete, TPlugin>(this SmartInstance<TConcrete, TPlugin> instance,
            Action<TConcrete> handler) where TConcrete : TPlugin
        {
            return instance.OnCreation("OnCreation", handler);
        }
    }
}

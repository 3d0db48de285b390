// Stand-in for StructureMap 2's ObjectFactory (the process-wide container), which StructureMap 4 dropped: the same
// static calls over one StructureMap 4 container.
using System;

namespace StructureMap
{
    public static partial class ObjectFactory
    {
        private static IContainer container = new Container();

        public static IContainer Container
        {
            get { return container; }
        }

        /// <summary>A new container made by the configuration.</summary>
        public static void Initialize(Action<ConfigurationExpression> action)
        {
            container = new Container(action);
        }

        public static object GetInstance(Type pluginType)
        {
            return container.GetInstance(pluginType);
        }

        public static T GetInstance<T>()
        {
            return container.GetInstance<T>();
        }

        /// <summary>An explicit constructor argument for the next GetInstance.</summary>
        public static IExplicitProperty With(string argName)
        {
            return container.With(argName);
        }
    }
}

// Stand-in for StructureMap 2's IInitializationExpression (what ObjectFactory.Initialize hands its delegate) and for
// its Registry under StructureMap.Configuration.DSL, which StructureMap 4 moved: the same calls over StructureMap 4.
using System;
using StructureMap.Configuration.DSL.Expressions;

namespace StructureMap
{
    public interface IInitializationExpression
    {
        CreatePluginFamilyExpression<TPluginType> For<TPluginType>();

        void AddRegistry<T>() where T : Registry, new();
    }

    internal class InitializationExpression : Registry, IInitializationExpression
    {
        CreatePluginFamilyExpression<TPluginType> IInitializationExpression.For<TPluginType>()
        {
            return For<TPluginType>();
        }

        public void AddRegistry<T>() where T : Registry, new()
        {
            IncludeRegistry<T>();
        }
    }

    public static partial class ObjectFactory
    {
        /// <summary>A new container made by the configuration.</summary>
        public static void Initialize(Action<IInitializationExpression> action)
        {
            var expression = new InitializationExpression();
            action(expression);
            container = new Container(expression);
        }
    }
}

namespace StructureMap.Configuration.DSL
{
    public class Registry : StructureMap.Registry
    {
    }
}

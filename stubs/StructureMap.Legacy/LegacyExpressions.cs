// Stand-in for StructureMap 2's registration by a plain function of the build context (Use(Func<IContext, T>)),
// which StructureMap 4 takes only as an expression or with a description: the same call over StructureMap 4.
using System;
using StructureMap.Configuration.DSL.Expressions;
using StructureMap.Pipeline;

namespace StructureMap
{
    public static class LegacyExpressions
    {
        public static LambdaInstance<T, T> Use<T>(this CreatePluginFamilyExpression<T> expression, Func<IContext, T> builder)
        {
            return expression.Use("Instance is created by a function", builder);
        }
    }
}

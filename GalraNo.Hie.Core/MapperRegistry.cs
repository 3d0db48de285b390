using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Core
{
    /// <summary>Maps an object to the destination type asked for, through the mapper registered for that pair of types.</summary>
    public interface IMapperRegistry
    {
        TDestination Map<TDestination>(object source);

        TDestination Map<TSource, TDestination>(TSource source);
    }

    /// <summary>Two sources that one mapping takes together (for example a message and the configuration it is mapped with).</summary>
    public class MapComposite<TFirst, TSecond>
    {
        public MapComposite(TFirst source1, TSecond source2)
        {
            Source1 = source1;
            Source2 = source2;
        }

        public TFirst Source1 { get; private set; }

        public TSecond Source2 { get; private set; }
    }

    /// <summary>
    /// The mappers of the gateway, each registered under every IMapper&lt;TSource, TDestination&gt; that it implements.
    /// Map finds the mapper of the source's own type (or of a type it derives from) and the destination type.
    /// </summary>
    public class MapperRegistry : IMapperRegistry
    {
        private readonly Dictionary<Tuple<Type, Type>, object> mappers = new Dictionary<Tuple<Type, Type>, object>();

        public void Register<TMapper>(params object[] constructorArguments)
        {
            Register(Activator.CreateInstance(typeof(TMapper), constructorArguments));
        }

        private void Register(object mapper)
        {
            foreach (var mapperInterface in mapper.GetType().GetInterfaces()
                .Where(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IMapper<,>)))
            {
                var arguments = mapperInterface.GetGenericArguments();
                mappers[Tuple.Create(arguments[0], arguments[1])] = mapper;
            }
        }

        /// <summary>The source mapped by the mapper registered for its (run-time) type and the destination.</summary>
        public TDestination Map<TSource, TDestination>(TSource source)
        {
            return Map<TDestination>(source);
        }

        public TDestination Map<TDestination>(object source)
        {
            if (source == null)
            {
                return default(TDestination);
            }
            for (var sourceType = source.GetType(); sourceType != null; sourceType = sourceType.BaseType)
            {
                object mapper;
                if (mappers.TryGetValue(Tuple.Create(sourceType, typeof(TDestination)), out mapper))
                {
                    return Invoke<TDestination>(mapper, sourceType, source);
                }
            }
            var match = mappers.FirstOrDefault(m => m.Key.Item2 == typeof(TDestination) && m.Key.Item1.IsInstanceOfType(source));
            if (match.Value == null)
            {
                throw new InvalidOperationException("No mapper is registered from " + source.GetType().Name + " to " + typeof(TDestination).Name);
            }
            return Invoke<TDestination>(match.Value, match.Key.Item1, source);
        }

        /// <summary>The mapper's Map; an exception it throws reaches the caller as thrown, not wrapped by the reflective call.</summary>
        private static TDestination Invoke<TDestination>(object mapper, Type sourceType, object source)
        {
            try
            {
                return (TDestination)typeof(IMapper<,>).MakeGenericType(sourceType, typeof(TDestination))
                    .GetMethod("Map")
                    .Invoke(mapper, new[] { source });
            }
            catch (System.Reflection.TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                throw;
            }
        }
    }
}

// Stand-in for AutoMapper 4's static mapper (Mapper.CreateMap, Mapper.Map, ForMember, ResolveUsing, Ignore,
// ConvertUsing, ConstructUsing, ValueResolver): the calls of the HIE gateway and 058's reconciliation, mapping each destination property from the source
// property of the same name.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace AutoMapper
{
    public interface IValueResolver
    {
        object Resolve(object source);
    }

    /// <summary>Gives a destination member's value from the whole source object.</summary>
    public abstract class ValueResolver<TSource, TDestination> : IValueResolver
    {
        public object Resolve(object source)
        {
            return ResolveCore((TSource)source);
        }

        protected abstract TDestination ResolveCore(TSource source);
    }

    public interface IMemberConfigurationExpression<TSource>
    {
        void ResolveUsing<TValueResolver>() where TValueResolver : IValueResolver, new();

        void Ignore();
    }

    public interface IMappingExpression<TSource, TDestination>
    {
        IMappingExpression<TSource, TDestination> ForMember<TMember>(Expression<Func<TDestination, TMember>> destinationMember, Action<IMemberConfigurationExpression<TSource>> memberOptions);

        void ConvertUsing(Func<TSource, TDestination> mappingFunction);

        IMappingExpression<TSource, TDestination> ConstructUsing(Func<TSource, TDestination> constructor);
    }

    public static class Mapper
    {
        private static readonly Dictionary<Tuple<Type, Type>, TypeMap> maps = new Dictionary<Tuple<Type, Type>, TypeMap>();

        public static IMappingExpression<TSource, TDestination> CreateMap<TSource, TDestination>()
        {
            var map = new TypeMap<TSource, TDestination>();
            lock (maps)
            {
                maps[Tuple.Create(typeof(TSource), typeof(TDestination))] = map;
            }
            return map;
        }

        public static TDestination Map<TSource, TDestination>(TSource source)
        {
            return (TDestination)Map(source, null, typeof(TSource), typeof(TDestination));
        }

        public static TDestination Map<TSource, TDestination>(TSource source, TDestination destination)
        {
            return (TDestination)Map(source, destination, typeof(TSource), typeof(TDestination));
        }

        private static TypeMap FindMap(Type sourceType, Type destinationType)
        {
            TypeMap map;
            lock (maps)
            {
                maps.TryGetValue(Tuple.Create(sourceType, destinationType), out map);
            }
            return map;
        }

        internal static object Map(object source, object destination, Type sourceType, Type destinationType)
        {
            if (source == null)
            {
                return destination;
            }
            var map = FindMap(source.GetType(), destinationType) ?? FindMap(sourceType, destinationType);
            if (map == null)
            {
                throw new InvalidOperationException("Missing type map configuration: " + sourceType.Name + " -> " + destinationType.Name);
            }
            return map.Map(source, destination);
        }

        internal static object MapValue(object value, Type destinationType)
        {
            if (value == null)
            {
                return destinationType.IsValueType && Nullable.GetUnderlyingType(destinationType) == null ? Activator.CreateInstance(destinationType) : null;
            }
            var valueType = value.GetType();
            if (destinationType.IsAssignableFrom(valueType))
            {
                return value;
            }
            var target = Nullable.GetUnderlyingType(destinationType) ?? destinationType;
            if (target.IsEnum)
            {
                return Enum.Parse(target, value.ToString(), true);
            }
            if (target == typeof(string))
            {
                return value.ToString();
            }
            if (FindMap(valueType, destinationType) != null)
            {
                return Map(value, null, valueType, destinationType);
            }
            if (value is IEnumerable && destinationType.IsGenericType)
            {
                var itemType = destinationType.GetGenericArguments()[0];
                var list = (IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(itemType));
                foreach (var item in (IEnumerable)value)
                {
                    list.Add(MapValue(item, itemType));
                }
                return list;
            }
            if (value is IConvertible && typeof(IConvertible).IsAssignableFrom(target))
            {
                return Convert.ChangeType(value, target);
            }
            throw new InvalidOperationException("Missing type map configuration: " + valueType.Name + " -> " + destinationType.Name);
        }
    }

    internal abstract class TypeMap
    {
        public abstract object Map(object source, object destination);
    }

    internal class TypeMap<TSource, TDestination> : TypeMap, IMappingExpression<TSource, TDestination>
    {
        private readonly Dictionary<string, MemberOptions> members = new Dictionary<string, MemberOptions>();
        private Func<TSource, TDestination> converter;
        private Func<TSource, TDestination> constructor;

        public IMappingExpression<TSource, TDestination> ForMember<TMember>(Expression<Func<TDestination, TMember>> destinationMember, Action<IMemberConfigurationExpression<TSource>> memberOptions)
        {
            var options = new MemberOptions();
            memberOptions(options);
            members[((MemberExpression)destinationMember.Body).Member.Name] = options;
            return this;
        }

        public void ConvertUsing(Func<TSource, TDestination> mappingFunction)
        {
            converter = mappingFunction;
        }

        public IMappingExpression<TSource, TDestination> ConstructUsing(Func<TSource, TDestination> constructor)
        {
            this.constructor = constructor;
            return this;
        }

        public override object Map(object source, object destination)
        {
            if (converter != null)
            {
                return converter((TSource)source);
            }
            if (destination == null)
            {
                destination = constructor != null ? constructor((TSource)source) : (object)Activator.CreateInstance(typeof(TDestination));
            }
            var sourceType = source.GetType();
            foreach (var property in typeof(TDestination).GetProperties(BindingFlags.Public | BindingFlags.Instance).Where(p => p.CanWrite && p.GetIndexParameters().Length == 0))
            {
                MemberOptions options;
                if (members.TryGetValue(property.Name, out options))
                {
                    if (options.Ignored)
                    {
                        continue;
                    }
                    if (options.Resolver != null)
                    {
                        property.SetValue(destination, Mapper.MapValue(options.Resolver.Resolve(source), property.PropertyType), null);
                        continue;
                    }
                }
                var sourceProperty = sourceType.GetProperty(property.Name, BindingFlags.Public | BindingFlags.Instance);
                if (sourceProperty == null || !sourceProperty.CanRead || sourceProperty.GetIndexParameters().Length != 0)
                {
                    continue;
                }
                property.SetValue(destination, Mapper.MapValue(sourceProperty.GetValue(source, null), property.PropertyType), null);
            }
            return destination;
        }

        private class MemberOptions : IMemberConfigurationExpression<TSource>
        {
            public bool Ignored;
            public IValueResolver Resolver;

            public void ResolveUsing<TValueResolver>() where TValueResolver : IValueResolver, new()
            {
                Resolver = new TValueResolver();
            }

            public void Ignore()
            {
                Ignored = true;
            }
        }
    }
}

// Stand-in for AutoMapper 4's static Mapper: maps registered by CreateMap, either converted whole by a function
// (ConvertUsing) or constructed by a function and then filled from the source's readable members of the same name
// (ConstructUsing), or, with neither, created by the default constructor and filled the same way.
using System;
using System.Collections.Generic;
using System.Reflection;

namespace AutoMapper
{
    public interface IMappingExpression<TSource, TDestination>
    {
        void ConvertUsing(Func<TSource, TDestination> converter);

        IMappingExpression<TSource, TDestination> ConstructUsing(Func<TSource, TDestination> constructor);
    }

    public static class Mapper
    {
        private class TypeMap<TSource, TDestination> : IMappingExpression<TSource, TDestination>
        {
            internal Func<TSource, TDestination> Converter;
            internal Func<TSource, TDestination> Constructor;

            public void ConvertUsing(Func<TSource, TDestination> converter)
            {
                Converter = converter;
            }

            public IMappingExpression<TSource, TDestination> ConstructUsing(Func<TSource, TDestination> constructor)
            {
                Constructor = constructor;
                return this;
            }

            internal TDestination Map(TSource source)
            {
                if (Converter != null) return Converter(source);
                TDestination destination = Constructor != null ? Constructor(source) : Activator.CreateInstance<TDestination>();
                if (source != null && destination != null) CopyMembers(source, destination);
                return destination;
            }
        }

        private static readonly Dictionary<Tuple<Type, Type>, object> maps = new Dictionary<Tuple<Type, Type>, object>();

        public static IMappingExpression<TSource, TDestination> CreateMap<TSource, TDestination>()
        {
            var map = new TypeMap<TSource, TDestination>();
            lock (maps) maps[Tuple.Create(typeof(TSource), typeof(TDestination))] = map;
            return map;
        }

        public static TDestination Map<TSource, TDestination>(TSource source)
        {
            object map;
            lock (maps)
            {
                if (!maps.TryGetValue(Tuple.Create(typeof(TSource), typeof(TDestination)), out map))
                    throw new InvalidOperationException(string.Format("Missing type map configuration: {0} -> {1}", typeof(TSource).Name, typeof(TDestination).Name));
            }
            return ((TypeMap<TSource, TDestination>)map).Map(source);
        }

        private static void CopyMembers(object source, object destination)
        {
            foreach (PropertyInfo target in destination.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!target.CanWrite || target.GetIndexParameters().Length > 0) continue;
                PropertyInfo from = source.GetType().GetProperty(target.Name, BindingFlags.Public | BindingFlags.Instance);
                if (from == null || !from.CanRead || from.GetIndexParameters().Length > 0) continue;
                if (!target.PropertyType.IsAssignableFrom(from.PropertyType)) continue;
                target.SetValue(destination, from.GetValue(source, null), null);
            }
        }
    }
}

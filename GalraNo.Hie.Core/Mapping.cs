using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Core
{
    /// <summary>Maps one kind of object to another.</summary>
    public interface IMapper<TSource, TDestination>
    {
        TDestination Map(TSource source);
    }

    /// <summary>A mapper that gives null (the default) for a null source and maps anything else.</summary>
    public abstract class NullAwareMapper<TSource, TDestination> : IMapper<TSource, TDestination>
    {
        public TDestination Map(TSource source)
        {
            return source == null ? default(TDestination) : MapInternal(source);
        }

        protected abstract TDestination MapInternal(TSource source);
    }

    /// <summary>A mapper of single items and of whole sequences.</summary>
    public interface ICollectionMapper<TSource, TDestination> : IMapper<TSource, TDestination>
    {
        /// <summary>Each item mapped, in order; null for a null sequence.</summary>
        List<TDestination> Map(IEnumerable<TSource> source);
    }

    /// <summary>A collection mapper over an item mapper: lists of the mapped items.</summary>
    public class ListMapper<TSource, TDestination> : ICollectionMapper<TSource, TDestination>
    {
        private readonly IMapper<TSource, TDestination> itemMapper;

        public ListMapper(IMapper<TSource, TDestination> itemMapper)
        {
            this.itemMapper = itemMapper;
        }

        public TDestination Map(TSource source)
        {
            return itemMapper.Map(source);
        }

        public List<TDestination> Map(IEnumerable<TSource> source)
        {
            return source == null ? null : source.Select(itemMapper.Map).ToList();
        }
    }
}

namespace GalraNo.Hie.Core.Contracts { internal static class NamespaceMarker { } }

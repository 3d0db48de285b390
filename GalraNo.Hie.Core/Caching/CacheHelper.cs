using System;
using System.Runtime.Caching;

namespace GalraNo.Hie.Core.Caching
{
    /// <summary>Values kept in the process's memory cache under a key; the loader runs where the key is missing or expired.</summary>
    public static class CacheHelper
    {
        public static T CacheObject<T>(string key, Func<T> loader)
        {
            return CacheObject(key, CacheLength.GetMaxCacheTime, loader);
        }

        /// <summary>The cached value of the key, loaded and kept for the given minutes where there is none.</summary>
        public static T CacheObject<T>(string key, int minutes, Func<T> loader)
        {
            var cache = MemoryCache.Default;
            var cached = cache.Get(key);
            if (cached != null)
            {
                return (T)cached;
            }
            var value = loader();
            if (value != null)
            {
                cache.Set(key, value, DateTimeOffset.Now.AddMinutes(minutes));
            }
            return value;
        }
    }

    public static class CacheLength
    {
        // No source gives the length: one hour.
        public static int GetMaxCacheTime
        {
            get { return 60; }
        }
    }
}

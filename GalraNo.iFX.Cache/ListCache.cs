using GalraNo.EMR.Data;

namespace GalraNo.iFX.Cache
{
    /// <summary>
    /// The lists (users, providers, locations, practices) that the server keeps in the process's list cache.
    /// </summary>
    public static class ListCache
    {
        /// <summary>Loads the lists from the database again for the current environment.</summary>
        public static void Refresh()
        {
            ListCacheLoader.Load();
        }
    }
}

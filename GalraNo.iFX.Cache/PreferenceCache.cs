using GalraNo.EMR.Data;

namespace GalraNo.iFX.Cache
{
    /// <summary>
    /// The universal preferences, which the list cache loads with its lists.
    /// </summary>
    public static class PreferenceCache
    {
        /// <summary>
        /// Loads the preferences when they are not loaded yet; with force, loads them again in any case.
        /// </summary>
        public static void Refresh(bool force)
        {
            if (force || !ListCacheLoader.IsLoaded)
                ListCacheLoader.Load();
        }
    }
}

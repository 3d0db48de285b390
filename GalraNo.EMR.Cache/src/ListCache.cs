/*
 * Keeps process-wide lookup lists (users, providers, locations, universal preferences and
 * practices) in one private static instance. Callers fill it through the static Set methods, then
 * read it through the nested Users, Providers, Locations and Preferences classes and the top-level
 * Practices property. Every getter throws ApplicationException while its backing field is still
 * null, so reads before loading fail loudly instead of returning nothing. Each Set call replaces
 * the stored collection references outright with plain assignments and no locking.
 */
using System;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Cache
{
    public class ListCache
    {
        /// <summary>
        /// The static accessors read only the private static instance; a ListCache created through
        /// this constructor has its own fields, which no Set method ever fills.
        /// </summary>
        public ListCache()
        {
        }

        /// <summary>
        /// Created when the type is initialized and never replaced; all Set methods and getters go
        /// through this one object.
        /// </summary>
        private static readonly ListCache instance = new ListCache();

        /// <summary>
        /// Being nested, this class can read the outer instance's private fields directly; Active
        /// and All are separate lists, and either may be read once its own field is set.
        /// </summary>
        public sealed class Users
        {
            public static UsersCollection Active
            {
                get
                {
                    // A null field is the only "not loaded" signal; an empty but non-null
                    // collection is returned as is.
                    if (instance.m_usersActive == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_usersActive;
                }
            }

            public static UsersCollection All
            {
                get
                {
                    if (instance.m_usersAll == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_usersAll;
                }
            }
        }

        public sealed class Providers
        {
            public static ProvidersCollection Active
            {
                get
                {
                    if (instance.m_providersActive == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_providersActive;
                }
            }

            public static ProvidersCollection All
            {
                get
                {
                    if (instance.m_providersAll == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_providersAll;
                }
            }
        }

        public sealed class Locations
        {
            public static LocationsCollection Active
            {
                get
                {
                    if (instance.m_locationsActive == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_locationsActive;
                }
            }

            public static LocationsCollection All
            {
                get
                {
                    if (instance.m_locationsAll == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_locationsAll;
                }
            }
        }

        public sealed class Preferences
        {
            public static UniversalPreferencesCollection UniversalPreferences
            {
                get
                {
                    if (instance.m_universalPreferences == null)
                    {
                        throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                    }
                   
                    return instance.m_universalPreferences;
                }
            }
        }

        /// <summary>
        /// Each field stays null until its Set method runs, which is what the getters test for.
        /// </summary>
        private UsersCollection m_usersActive;
        private UsersCollection m_usersAll;
        private ProvidersCollection m_providersActive;
        private ProvidersCollection m_providersAll;
        private LocationsCollection m_locationsActive;
        private LocationsCollection m_locationsAll;
        private UniversalPreferencesCollection m_universalPreferences;
        private PracticesCollection m_practices;

        /// <summary>
        /// Requires allUsers to be non-null and non-empty, otherwise throws a plain Exception and
        /// leaves both stored lists as they were. activeUsers is not checked: passing null stores
        /// null, so Users.Active keeps throwing while Users.All works.
        /// </summary>
        public static void SetUsers(UsersCollection allUsers, UsersCollection activeUsers)
        {
            if (allUsers == null || allUsers.Count == 0)
            {
                throw new Exception("Invalid all users cache size.");
            }

            // The references are stored as given, not copied, so later changes to the caller's
            // collections show up in the cache.
            instance.m_usersAll = allUsers;
            instance.m_usersActive = activeUsers;
        }
        /// <summary>
        /// Same rule as SetUsers: an empty or null allProviders throws and changes nothing, while
        /// activeProviders is stored without checks.
        /// </summary>
        public static void SetProviders(ProvidersCollection allProviders, ProvidersCollection activeProviders)
        {
            if (allProviders == null || allProviders.Count == 0)
            {
                throw new Exception("Invalid all providers cache size.");
            }

            instance.m_providersAll = allProviders;
            instance.m_providersActive = activeProviders;
        }
        /// <summary>
        /// Same rule as SetUsers: allLocations must hold at least one entry, and activeLocations is
        /// accepted even when null or empty.
        /// </summary>
        public static void SetLocations(LocationsCollection allLocations, LocationsCollection activeLocations)
        {
            if (allLocations == null || allLocations.Count == 0)
            {
                throw new Exception("Invalid all locations cache size.");
            }
            instance.m_locationsAll = allLocations;
            instance.m_locationsActive = activeLocations;
        }
        /// <summary>
        /// No validation; passing null puts the cache back into the state where
        /// Preferences.UniversalPreferences throws.
        /// </summary>
        public static void SetUniversalPreferences(UniversalPreferencesCollection prefs)
        {
            instance.m_universalPreferences = prefs;
        }
        /// <summary>
        /// No validation, unlike the users, providers and locations setters; an empty collection is
        /// accepted and null makes the Practices getter throw.
        /// </summary>
        public static void SetPractices(PracticesCollection practices)
        {
            instance.m_practices = practices;
        }
        /// <summary>
        /// Exposed directly on ListCache rather than through a nested class, but with the same
        /// null-means-not-loaded check.
        /// </summary>
        public static PracticesCollection Practices
        {
            get
            {         
                if (instance.m_practices == null)
                {
                    throw new ApplicationException("You must call GalraNo.EMR.Data.ListCacheLoader.Load() before using the ListCache");
                }

                return instance.m_practices;
            }
        }
    }
}

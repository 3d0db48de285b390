using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// Fills the process-wide ListCache (users, providers, locations, practices, universal preferences) from the
    /// database once; the data access and engine classes call Load when IsLoaded is false.
    /// </summary>
    public static class ListCacheLoader
    {
        private static readonly object s_Lock = new object();
        private static bool s_IsLoaded;

        public static bool IsLoaded
        {
            get { return s_IsLoaded; }
        }

        /// <summary>Loads for the current environment (CurrentEnv).</summary>
        public static void Load()
        {
            Load(CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.user_id);
        }

        public static void Load(string enterpriseId, string practiceId, string userId)
        {
            lock (s_Lock)
            {
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    var users = new List<UserContract>();
                    using (var dt = new SmartDataTable("SELECT " + UserHelper.GetUserSelect + "FROM user_mstr u "
                        + "LEFT OUTER JOIN user_provider_xref upx ON upx.user_id = u.user_id AND upx.practice_id = @practice_id "
                        + "AND EXISTS (SELECT 1 FROM user_provider_relationship WHERE relationship_desc = 'Self' AND upx.relationship_id = relationship_id) "
                        + "LEFT OUTER JOIN provider_mstr pm ON pm.provider_id = upx.provider_id "
                        + "WHERE u.enterprise_id = @enterprise_id ORDER BY u.last_name, u.first_name ", client, true,
                        new SmartParam("@practice_id", practiceId), new SmartParam("@enterprise_id", enterpriseId)))
                    {
                        foreach (SmartRow row in dt)
                        {
                            var user = new UserContract();
                            UserHelper.FillUserFromReader(user, row);
                            user.PracticeId = practiceId;
                            users.Add(user);
                        }
                    }

                    var providers = new List<ProviderContract>();
                    using (var dt = new SmartDataTable("SELECT p.provider_id, p.first_name, p.last_name, p.middle_name, p.degree, p.description, "
                        + "p.delete_ind, pp.enable_paq_ind FROM provider_mstr p LEFT OUTER JOIN provider_practice_mstr pp "
                        + "ON pp.provider_id = p.provider_id AND pp.practice_id = @practice_id ORDER BY p.description ", client, true,
                        new SmartParam("@practice_id", practiceId)))
                    {
                        foreach (SmartRow row in dt)
                        {
                            providers.Add(new ProviderContract
                            {
                                ProviderId = row["provider_id"].GetSysGuid(),
                                FirstName = row["first_name"].GetString(),
                                LastName = row["last_name"].GetString(),
                                MiddleName = row["middle_name"].GetString(),
                                Degree = row["degree"].GetString(),
                                Description = row["description"].GetString(),
                                ProviderName = row["description"].GetString(),
                                IsDeleted = row["delete_ind"].GetBooleanSafe(),
                                IsPAQEnabled = row["enable_paq_ind"].GetBooleanSafe()
                            });
                        }
                    }

                    var locations = new List<LocationContract>();
                    using (var dt = new SmartDataTable("SELECT location_id, location_name, place_of_service, delete_ind FROM location_mstr "
                        + "ORDER BY location_name ", client, true))
                    {
                        foreach (SmartRow row in dt)
                        {
                            locations.Add(new LocationContract
                            {
                                LocationId = row["location_id"].GetSysGuid(),
                                LocationName = row["location_name"].GetString(),
                                PlaceOfService = row["place_of_service"].GetString(),
                                IsDeleted = row["delete_ind"].GetBooleanSafe()
                            });
                        }
                    }

                    var practices = new List<PracticeContract>();
                    using (var dt = new SmartDataTable("SELECT practice_id, practice_name, delete_ind FROM practice "
                        + "WHERE enterprise_id = @enterprise_id ORDER BY practice_name ", client, true,
                        new SmartParam("@enterprise_id", enterpriseId)))
                    {
                        foreach (SmartRow row in dt)
                        {
                            practices.Add(new PracticeContract
                            {
                                PracticeId = row["practice_id"].GetString(),
                                PracticeName = row["practice_name"].GetString(),
                                IsDeleted = row["delete_ind"].GetBooleanSafe()
                            });
                        }
                    }

                    var preferences = new List<UniversalPreferenceContract>();
                    using (var dt = new SmartDataTable("SELECT preference_id, preference_name, preference_value FROM universal_preferences "
                        + "WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id ", client, true,
                        new SmartParam("@enterprise_id", enterpriseId), new SmartParam("@practice_id", practiceId)))
                    {
                        foreach (SmartRow row in dt)
                        {
                            preferences.Add(new UniversalPreferenceContract
                            {
                                PreferenceId = row["preference_id"].GetInt32(),
                                PreferenceName = row["preference_name"].GetString(),
                                PreferenceValue = row["preference_value"].GetString()
                            });
                        }
                    }

                    ListCache.SetUsers(new UsersCollection(users), new UsersCollection(users.FindAll(u => !u.IsDeleted)));
                    ListCache.SetProviders(new ProvidersCollection(providers), new ProvidersCollection(providers.FindAll(p => !p.IsDeleted)));
                    ListCache.SetLocations(new LocationsCollection(locations), new LocationsCollection(locations.FindAll(l => !l.IsDeleted)));
                    ListCache.SetPractices(new PracticesCollection(practices));
                    ListCache.SetUniversalPreferences(new UniversalPreferencesCollection(preferences));
                }
                s_IsLoaded = true;
            }
        }
    }
}

/*
 * Reads external-system rows through LINQ to SQL and turns each row into an ExternalSystemDto
 * carrying its base type and authentication values. GetExternalSystems builds the full list inside
 * a delegate handed to CacheHelper.CacheObject under a fixed key. GetExternalSystem searches
 * whatever list that call returns. GetExternalSystemByIdFromDb skips the helper and queries one
 * row directly with the same mapping. Every method opens its own data context from the configured
 * connection string and disposes it before returning.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Caching;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ExternalSystem;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.AdminChannel.ExternalSystem
{
    public class ExternalSystemDao
    {
        /// <summary>
        /// Only the connection string is read from this section, and no context is kept between
        /// calls.
        /// </summary>
        private readonly DbConfigSection config;

        public ExternalSystemDao(DbConfigSection config)
        {
            this.config = config;
        }

        public List<ExternalSystemDto> GetExternalSystems()
        {
            // The context is created before the cache call so the delegate can capture it. ToList
            // inside the delegate runs the query while the context is still open.
            using (var externalSystemDataContext = new ExternalSystemDataContext(config.ConnectionString))
            {
                const string cacheKey = "ExternalSys";
                // The fixed key and this lifetime are passed to CacheHelper.CacheObject together
                // with the delegate that produces the list.
                int maxCachTime = CacheLength.GetMaxCacheTime;

                return CacheHelper.CacheObject(cacheKey, maxCachTime,
                    delegate
                    {
                        // Authentication values are filled only when a system has exactly one auth
                        // row. With none or with several rows, CrcValue, EncryptedSKeyValue and IV
                        // are all empty strings. IV is also empty when that single row has no
                        // IvNavigation. ExternalSystemContactInformation is always a new empty DTO
                        // and is not loaded from the database.
                        return externalSystemDataContext.ExternalSystem.Select(obj => new ExternalSystemDto
                        {
                            ExternalSystemBaseId = obj.ExternalSystemBaseId,
                            ExternalSystemId = obj.Id,
                            Name = obj.Name,
                            ExternalSystemBaseTypeDto = new ExternalSystemBaseTypeDto
                            {
                                VendorTypeId = obj.ExternalSystemBaseType.VendorTypeId,
                                ExternalSystemBaseTypeId = obj.ExternalSystemBaseType.ExternalSystemBaseTypeId
                            },
                            ExternalSystemAuth = new ExternalSystemAuthDto
                            {
                                CrcValue =
                                    obj.ExternalSystemAuths.Count == 1
                                        ? obj.ExternalSystemAuths.Single().CrcValue
                                        : "",
                                EncryptedSKeyValue =
                                    obj.ExternalSystemAuths.Count == 1
                                        ? obj.ExternalSystemAuths.Single().EncryptedSKeyValue
                                        : "",
                                IV =
                                    (obj.ExternalSystemAuths.Count == 1 &&
                                     obj.ExternalSystemAuths.Single().IvNavigation != null)
                                        ? obj.ExternalSystemAuths.Single().IvNavigation.IVValue
                                        : ""
                            },
                            ExternalSystemContactInformation = new ExternalSystemContactInformationDto()
                        }).ToList();
                    });
            }
        }

        /// <summary>The external system with this id from the cached list; null when there is none.</summary>
        public ExternalSystemDto GetExternalSystem(int externalSystemId)
        {
            // Scans the list returned by GetExternalSystems, so each lookup makes a pass over
            // every system and sees the same data as that list.
            return GetExternalSystems().FirstOrDefault(e => e.ExternalSystemId == externalSystemId);
        }

        /// <summary>
        /// Reads one system straight from the database rather than through GetExternalSystems, with
        /// the same field mapping as the list, and returns null when no row has this id.
        /// </summary>
        public ExternalSystemDto GetExternalSystemByIdFromDb(int externalSystemId)
        {
            using (var externalSystemDataContext = new ExternalSystemDataContext(config.ConnectionString))
            {
                return externalSystemDataContext.ExternalSystem.Where(e => e.Id == externalSystemId)
                    .Select(obj => new ExternalSystemDto
                    {
                        ExternalSystemId = obj.Id,
                        Name = obj.Name,
                        ExternalSystemBaseId = obj.ExternalSystemBaseId,
                        ExternalSystemBaseTypeDto = new ExternalSystemBaseTypeDto
                        {
                            VendorTypeId = obj.ExternalSystemBaseType.VendorTypeId,
                            ExternalSystemBaseTypeId = obj.ExternalSystemBaseType.ExternalSystemBaseTypeId
                        },
                        ExternalSystemAuth = new ExternalSystemAuthDto
                        {
                            CrcValue =
                                obj.ExternalSystemAuths.Count == 1
                                    ? obj.ExternalSystemAuths.Single().CrcValue
                                    : "",
                            EncryptedSKeyValue =
                                obj.ExternalSystemAuths.Count == 1
                                    ? obj.ExternalSystemAuths.Single().EncryptedSKeyValue
                                    : "",
                            IV =
                                (obj.ExternalSystemAuths.Count == 1 &&
                                 obj.ExternalSystemAuths.Single().IvNavigation != null)
                                    ? obj.ExternalSystemAuths.Single().IvNavigation.IVValue
                                    : ""
                        },
                        ExternalSystemContactInformation = new ExternalSystemContactInformationDto()
                    }).FirstOrDefault();
            }
        }
    }
}

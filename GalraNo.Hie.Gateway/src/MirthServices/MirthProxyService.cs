/*
 * Exposes HPD provider search for the caller's RHIO. Both methods parse the user context's
 * external system id, find the matching RHIO in the configuration, and then either report whether
 * HPD is enabled or run the search through MirthRestClient. Any exception is logged through Logger
 * and rethrown with its original stack. Logger uses the RHIO's own logger once the RHIO is known
 * and falls back to the "HieGateway" logger otherwise.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.MirthServices;
using GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.MirthServices.ServiceContracts;
using GalraNo.Hie.Gateway.MirthServices.BL;

namespace GalraNo.Hie.Gateway.MirthServices
{
    [HieGatewayBehavior]
    public class MirthProxyService : IMirthProxyService
    {
        private readonly IHieConfiguration hieConfig;
        /// <summary>
        /// Keyed by RHIO id. It must contain "HieGateway", because Logger falls back to that key.
        /// </summary>
        private readonly Dictionary<string, ICoreLogger> loggers;

        public MirthProxyService(IHieConfiguration config, Dictionary<string, ICoreLogger> loggers)
        {
            hieConfig = config;
            this.loggers = loggers;
        }

        [HieGatewayRequestValidation]
        public bool HpdSearchEnabled(HpdSearchProviderRequestInfo request)
        {
            // Declared outside the try so the catch can choose a logger. It stays null until the
            // lookup succeeds, so parse and lookup failures are logged under "HieGateway".
            Rhio rhio = null;

            try
            {
                //Get the Users RHIO
                var extSysId = int.Parse(request.UserContext.ExternalSystemId);
                // When several RHIOs share an external system id, the first one wins.
                rhio = hieConfig.Rhios.FirstOrDefault(r => r.ExternalSystemId == extSysId);
                if (rhio == null)
                {
                    throw new Exception(string.Format("hieConfig Rhio element could not be found for external system Id : '{0}'", extSysId));
                }
                //Return fast if no MirthHpd configuration exists for the user's RHIO.
                if (rhio.MirthHpd == null)
                {
                    // A missing MirthHpd section is logged as an error but answered with false.
                    // SearchHpdProviders throws in the same situation.
                    Logger(rhio).Error(string.Format("MirthHpd Configuration Does Not Exist for Rhio external system id : {0}\r\nPlease user the HIE Admin Configuration Web site to configure HPD settings for this RHIO.", extSysId));
                    return false;
                }
                return rhio.MirthHpd.HpdEnabled;
            }
            catch (Exception ex)
            {
                var message = string.Format("MirthProxyService.HpdSearchEnabled : Error : '{0}'", ex);
                Logger(rhio).Error(message);
                throw;
            }
        }

        [HieGatewayRequestValidation]
        public HpdSearchResult SearchHpdProviders(HpdSearchProviderRequestInfo request)
        {
            Rhio rhio = null;
            try
            {
                //Get the Users RHIO
                var extSysId = int.Parse(request.UserContext.ExternalSystemId);
                rhio = hieConfig.Rhios.FirstOrDefault(r => r.ExternalSystemId == extSysId);

                if (rhio == null)
                {
                    throw new Exception(string.Format("hieConfig Rhio element could not be found for external system Id : '{0}'", extSysId));
                }
                //Return fast if no MirthHpd configuration exists for the user's RHIO.
                if (rhio.MirthHpd == null)
                {
                    var message = string.Format("MirthHpd Configuration Does Not Exist for Rhio external system id : {0}\r\nPlease user the HIE Admin Configuration Web site to configure HPD settings for this RHIO.", extSysId);
                    Logger(rhio).Error(message);
                    // This message is logged here and then again by the catch below, which wraps
                    // the exception text.
                    throw new Exception(message);
                }

                //Convert List of string to array of directory ids objects
                var directoryIdsStr = rhio.MirthHpd.HpdDirectories.Select(di => di.Id).ToList();
                request.directoryIds = new DirectoryId[directoryIdsStr.Count];
                for (var index = 0; index < directoryIdsStr.Count; index++)
                {
                    var directoryId = new DirectoryId { Str = directoryIdsStr[index] };
                    request.directoryIds.SetValue(directoryId, index);
                }
               
                //Call the Mirth Hpd Can
                var mirthRestClient = new MirthRestClient(rhio.MirthHpd.MirthUrl);
                var searchResult = mirthRestClient.HpdSearch(request);

                return searchResult;
            }
            catch (Exception ex)
            {
                var message = string.Format("MirthProxyService.SearchHpdProviders : Error : '{0}'", ex);
                Logger(rhio).Error(message);
                throw;
            }
        }

        private ICoreLogger Logger(Rhio rhio)
        {
            // Uses the RHIO's logger only when the dictionary has its id; otherwise it uses
            // "HieGateway", which throws KeyNotFoundException if that entry is absent.
            return rhio != null && loggers.ContainsKey(rhio.Id) ? loggers[rhio.Id] : loggers["HieGateway"];
        }
    }
}

/*
 * Resolves an external system id string to a RHIO id through a shared singleton cache. On a miss
 * it loads and unmasks the HIE configuration file, caches the matching RHIO id, and then adds any
 * found id to the current WCF operation context once. A lock object guards lookups and inserts on
 * the dictionary.
 */
namespace GalraNo.Hie.Gateway.Configuration
{
    using System;
    using System.Collections.Generic;

    using GalraNo.Hie.Configuration;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.Gateway.Contracts.Configuration;

    using System.Configuration;
    using System.Linq;
    using System.ServiceModel;

    public sealed class ExternalSystemIdentifierResolver
    {
        #region Constructors and Destructors

        private ExternalSystemIdentifierResolver()
        {
            this.pairs = new Dictionary<int, string>();
        }

        #endregion

        #region Public Properties

        public static ExternalSystemIdentifierResolver Instance = new ExternalSystemIdentifierResolver();

        #endregion

        #region Public Methods and Operators

        public void AddExternalSystemIdRhioPairs(Dictionary<int, string> externalSystemIdRhioPairs)
        {
            // Replaces the cache reference with the caller's dictionary; entries are not copied
            // and this assignment does not take the lock.
            this.pairs = externalSystemIdRhioPairs;
        }

        public string GetRhioIdFromExternalSystemId(string externalSystemId)
        {
            if (string.IsNullOrEmpty(externalSystemId))
            {
                return null;
            }

            int extSysId;
            // Non-numeric input such as "abc" returns null without reading the cache, the
            // configuration or the operation context.
            if (!int.TryParse(externalSystemId, out extSysId))
            {
                return null;
            }

            string rhioId;
            bool found;
            lock (this.pairsLock)
            {
                found = this.pairs.TryGetValue(extSysId, out rhioId);
            }

            if (!found)
            {
                // Each miss reads the configuration file again; an id that has no RHIO is never
                // cached, so it is looked up in the file on every call.
                rhioId = this.GetRhioIdFromConfiguration(extSysId);

            }

            // Runs for cache hits and misses alike, so each operation context gets the RHIO
            // extension whichever path found the id.
            AddToOperationContext(rhioId);

            return rhioId;
        }

        private string GetRhioIdFromConfiguration(int externalSystemId)
        {
            // The path is the app base directory joined directly to the HieConfigPath app setting,
            // with no separator added.
            var configLocation = string.Format(@"{0}{1}", AppDomain.CurrentDomain.BaseDirectory,
                ConfigurationManager.AppSettings["HieConfigPath"]);

            var hieConfigProvider = new HieConfigProvider<HieConfiguration>(configLocation);
            // The loaded configuration goes through DataMasker.UnMask before its Rhios are
            // searched.
            var hieConfig = new AdminChannel.DataMasker().UnMask(hieConfigProvider.Load());

            // If several Rhios share the external system id, the first one in configuration order
            // wins.
            var rhio = hieConfig.Rhios.Where(r => r.ExternalSystemId == externalSystemId).FirstOrDefault();
            if (rhio == null)
            {
                return null;
            }

            AddNewExternalSystemIdRhioPair(externalSystemId, rhio.Id);

            return rhio.Id;
        }

        private static void AddToOperationContext(string rhioId)
        {
            if (string.IsNullOrEmpty(rhioId))
            {
                return;
            }

            // OperationContext.Current is dereferenced without a check, so this needs an active
            // WCF operation; the Any test stops the same RHIO id from being added twice.
            if (!OperationContext.Current.Extensions.OfType<RhioOperationContextExtension>()
                .Any(context => context.Rhio == rhioId))
            {
                OperationContext.Current.Extensions.Add(new RhioOperationContextExtension(rhioId));
            }
        }

        private void AddNewExternalSystemIdRhioPair(int externalSystemId, string rhioId)
        {
            // Two threads may miss on the same id together, so the entry is set rather than added.
            lock (this.pairsLock)
            {
                this.pairs[externalSystemId] = rhioId;
            }
        }

        #endregion

        private readonly object pairsLock = new object();

        private Dictionary<int, string> pairs;
    }
}

/*
 * Finds a practice's enterprise and reports whether that enterprise's EnterpriseChartInd
 * preference is set, returning the enterprise id together with the flag.
 */
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.BusinessObjects;
using System;
using System.Linq;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.AdminChannel.EnterprisePref
{
    public class EnterprisePrefDao : IEnterprisePrefDao
    {
        private readonly DbConfigSection config;

        public EnterprisePrefDao(DbConfigSection config)
        {
            this.config = config;
        }
        public EnterprisePrefsDto GetEnterprisePref(string practiceId)
        {
            using (var ctx = new EnterprisePrefDataContext(config.ConnectionString))
            {

                // practiceId must match exactly one Practice row, because the next query reads its
                // EnterpriseId; SingleOrDefault throws on more than one match.
                var praticeInfo = ctx.GetTable<Practice>().SingleOrDefault(m => m.PracticeId == practiceId);
                var enterprisePref = ctx.GetTable<Db.EnterprisePref>().SingleOrDefault(m => m.EnterpriseId == praticeInfo.EnterpriseId);

                bool autoCCDImportInd;
                // The flag is true only for "Y" in either case; a missing preference row or a
                // null, empty or other value gives false.
                if (enterprisePref == null || string.IsNullOrEmpty(enterprisePref.EnterpriseChartInd) || ((enterprisePref.EnterpriseChartInd.ToUpper()) != "Y"))
                {
                    autoCCDImportInd = false;
                }
                else
                {
                    autoCCDImportInd = true;
                }

                // Both branches give the same id, since the preference row was found by the
                // practice's EnterpriseId.
                return new EnterprisePrefsDto{ EnterpriseID = enterprisePref != null ? enterprisePref.EnterpriseId : praticeInfo.EnterpriseId, EnterpriseChartInd = autoCCDImportInd};
            }
        }
    }
}

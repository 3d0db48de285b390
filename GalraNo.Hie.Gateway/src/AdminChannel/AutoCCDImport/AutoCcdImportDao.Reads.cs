using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.AutoCcdImport;
using GalraNo.Hie.Gateway.AdminChannel.AutoCCDImport;
using GalraNo.Hie.Gateway.Db.AutoCcdImport;

namespace GalraNo.Hie.Gateway.AdminChannel.AutoCcdImport
{
    public partial class AutoCcdImportDao
    {
        /// <summary>Every automatic CCD import configuration.</summary>
        public List<AutoCcdImportCnfgDto> GetAutoCcdImportCnfg()
        {
            using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
            {
                return ctx.AutoCcdImportCnfg.ToList().Select(Mapper.Map<AutoCcdImportCnfg, AutoCcdImportCnfgDto>).ToList();
            }
        }

        /// <summary>The practices of every configuration.</summary>
        public List<AutoCcdImportPracDto> GetAutoCcdImportPrac()
        {
            using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
            {
                return ctx.AutoCcdImportPrac.ToList().Select(Mapper.Map<AutoCcdImportPrac, AutoCcdImportPracDto>).ToList();
            }
        }

        /// <summary>The import log.</summary>
        public List<AutoCcdImportLogDto> GetAutoCcdImportLog()
        {
            using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
            {
                return ctx.GetTable<AutoCcdImportLog>().ToList().Select(Mapper.Map<AutoCcdImportLog, AutoCcdImportLogDto>).ToList();
            }
        }

        /// <summary>The configuration of that id with its practices; null when there is none.</summary>
        public AutoCcdImportCnfgDto AutoCcdImportCnfgById(int configurationId)
        {
            using (var ctx = new AutoCcdImportDataContext(config.ConnectionString))
            {
                var cnfg = ctx.AutoCcdImportCnfg.FirstOrDefault(c => c.ConfigurationId == configurationId);
                if (cnfg == null) return null;
                var dto = Mapper.Map<AutoCcdImportCnfg, AutoCcdImportCnfgDto>(cnfg);
                dto.Practices = ctx.AutoCcdImportPrac.Where(p => p.ConfigurationId == configurationId).ToList()
                    .Select(Mapper.Map<AutoCcdImportPrac, AutoCcdImportPracDto>).ToList();
                return dto;
            }
        }
    }
}

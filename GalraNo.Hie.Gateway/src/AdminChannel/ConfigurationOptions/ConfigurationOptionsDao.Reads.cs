using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ConfigurationOptions;

namespace GalraNo.Hie.Gateway.AdminChannel.ConfigurationOptions
{
    public partial class ConfigurationOptionsDao
    {
        /// <summary>Every configuration option row.</summary>
        public List<ConfigurationOptionsDto> GetConfigurationOptions()
        {
            using (var ctx = new ConfigurationOptionsDataContext(config.ConnectionString))
            {
                return ctx.ConfigurationOptions.ToList()
                    .Select(Mapper.Map<Db.ConfigurationOptions.ConfigurationOptions, ConfigurationOptionsDto>)
                    .ToList();
            }
        }
    }
}

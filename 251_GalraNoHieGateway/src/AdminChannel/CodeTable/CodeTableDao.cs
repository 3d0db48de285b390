using GalraNo.Hie.Configuration.ConfigSections;
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.CodeTable;
namespace GalraNo.Hie.Gateway.AdminChannel.CodeTable
{
    /// <summary>
    /// Holds only the database settings section, and it exposes no data operations yet.
    /// </summary>
    public class CodeTableDao
    {
        private readonly DbConfigSection config;
        public CodeTableDao(DbConfigSection config)
        {
            this.config = config;
        }
    }
}

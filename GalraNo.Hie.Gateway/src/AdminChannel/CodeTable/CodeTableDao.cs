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

        /// <summary>The items of one code table.</summary>
        public System.Collections.Generic.List<CodeTableDto> GetCodeItems(string codeType)
        {
            // The entity and its DTO carry no columns in these sources: there is nothing to read the rows into.
            throw new System.NotSupportedException("Code table '" + codeType + "'" + ": the code table entity has no mapped table in this build.");
        }
    }
}

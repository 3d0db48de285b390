using GalraNo.Hie.Configuration.ConfigSections;

namespace GalraNo.Hie.Gateway.AdminChannel.MasterList
{
    public class MasterListDao
    {
        private readonly DbConfigSection config;

        /// <summary>
        /// The section is stored as given; nothing here checks it for null.
        /// </summary>
        public MasterListDao(DbConfigSection config)
        {
            this.config = config;
        }

        /// <summary>The items of one master list.</summary>
        public System.Collections.Generic.List<Contracts.AdminChannelService.MasterList.MasterListDto> GetMasterListItems(string masterListType)
        {
            // The entity and its DTO carry no columns in these sources: there is nothing to read the rows into.
            throw new System.NotSupportedException("Master list '" + masterListType + "'" + ": the master list entity has no mapped table in this build.");
        }
    }
}

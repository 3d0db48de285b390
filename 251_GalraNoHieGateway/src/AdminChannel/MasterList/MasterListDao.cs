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
    }
}

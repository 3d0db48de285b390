/*
 * Two LINQ to SQL lookups against the gateway database. Each opens its own DataContext from the
 * configured connection string and disposes of it before returning. The first finds a practice's
 * external system id, and the second finds a person's id together with that person's practice.
 */
namespace GalraNo.Hie.Gateway.XdsRegistry.Dao
{
    using System;
    using System.Data.Linq;
    using System.Linq;

    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Gateway.Db;

    public class XdsRegistryDao : IXdsRegistryDao
    {
        private readonly DbConfigSection dbConfig;

        public XdsRegistryDao(DbConfigSection dbConfig)
        {
            this.dbConfig = dbConfig;
        }

        public int? GetExternalSystemId(string assigningAuthorityOid, string practiceId)
        {
            using (var dataContext = new DataContext(this.dbConfig.ConnectionString))
            {
                // All matching rows are loaded. When several practices match both ids, the first
                // is used.
                var practices = dataContext.GetTable<IntRfPractice>()
                    .Where(p => p.ExternalEnterpriseId == assigningAuthorityOid && p.PracticeId == practiceId).ToList();
                var rfPractice = practices.FirstOrDefault();

                return rfPractice == null ? null : (int?)rfPractice.ExternalSystemId;
            }
        }

        public Guid? GetPersonId(string personNbr, out string practiceId)
        {
            using (var dataContext = new DataContext(this.dbConfig.ConnectionString))
            {
                // The stored PersonNbr is trimmed but the argument is not, so a stored " 123 "
                // matches "123" and not " 123".
                var person = dataContext.GetTable<Person>().Where(p => p.PersonNbr.Trim() == personNbr).FirstOrDefault();

                if (person == null)
                {
                    // When no person matches, both the returned id and practiceId are null.
                    practiceId = null;
                    return null;
                }

                practiceId = person.PracticeId;
                return person.PersonId;
            }
        }
    }
}

/*
 * Reads single display values from a relational database through LINQ to SQL for use in a SAML
 * assertion. Each method opens its own DataContext from the configured connection string and
 * queries one mapped table by key with SingleOrDefault. It returns one string, or null when no row
 * matches. No context or connection outlives a call, so the methods share no state beyond the
 * configuration and can be called in any order.
 */
using System;
using System.Data.Linq;
using System.Linq;
using System.Linq.Expressions;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.Saml.Dao
{
    public class SamlDao : ISamlDao
    {
        private readonly DbConfigSection config;

        public SamlDao(DbConfigSection dbConfig)
        {
            config = dbConfig;
        }

        public string GetUserName(int userId)
        {
            using (var dataContext = new DataContext(config.ConnectionString))
            {
                // SingleOrDefault returns null when no user has this id and throws if several rows
                // match, so UserId is expected to be unique.
                User userInfo = dataContext.GetTable<User>().Where(u => u.UserId == userId).SingleOrDefault();
                // Replace collapses the doubled space left when the middle initial is empty, and
                // Trim drops edge spaces: for example first "Ann", empty initial and last "Lee"
                // become "Ann Lee".
                return userInfo == null
                        ? null
                        : "{0} {1} {2}".FormatStr(userInfo.FirstName, userInfo.MiddleInitial, userInfo.LastName)
                            .Replace("  ", " ").Trim();
            }
        }

        public string GetPracticeName(string practiceId)
        {
            using (var dataContext = new DataContext(config.ConnectionString))
            {
                Practice info = dataContext.GetTable<Practice>().Where(p => p.PracticeId == practiceId).SingleOrDefault();
                return info == null ? null : info.PracticeName;
            }

        }

        public string GetPracticeExternalId(string practiceId, int externalSystemId)
        {
            using (var dataContext = new DataContext(config.ConnectionString))
            {
                // Both keys must match, so one practice may hold a row per external system; the
                // pair must still identify at most one row, or SingleOrDefault throws.
                IntRfPractice info = dataContext.GetTable<IntRfPractice>().Where(p => p.PracticeId == practiceId && p.ExternalSystemId == externalSystemId).SingleOrDefault();
                return info == null ? null : info.ExternalPracticeId;
            }

        }

        public string GetPersonNbr(Guid personId)
        {
            using (var dataContext = new DataContext(config.ConnectionString))
            {
                Person info = dataContext.GetTable<Person>().Where(p => p.PersonId == personId).SingleOrDefault();
                return info == null ? null : info.PersonNbr;
            }
        }
    }
}

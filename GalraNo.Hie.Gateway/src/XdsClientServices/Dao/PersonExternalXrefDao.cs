/*
 * Reads and writes the cross-reference between a person and an external system's patient id
 * through LINQ to SQL, and looks up person numbers and assigning-authority OIDs. Each method opens
 * its own data context from the stored connection string and disposes it before returning, so no
 * tracked entities are shared between calls. AddOrUpdateExternalId is the main entry point: it
 * asks GetLocalExternalId whether the person already has an id for the caller's external system,
 * then inserts a new row or replaces the old one. CreateAssigningAuthority pairs a patient
 * identifier with the OID of the caller's external system.
 */
using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Db;


namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
    public class PersonExternalXrefDao : IPersonExternalXrefDao
    {
        private readonly string connectionString;

        public Table<PersonExternalXref> PersonExternalXref;


        /// <summary>
        /// A null connection string is rejected at once, but an empty one is not checked here.
        /// </summary>
        public PersonExternalXrefDao(string connectionString)
        {
            if (connectionString == null)
            {
                throw new ArgumentNullException("connectionString");
            }
            this.connectionString = connectionString;
        }

        /// <summary>
        /// The new row carries CreatedBy and ModifiedBy of zero on both the insert and the replace
        /// path.
        /// </summary>
        public void AddOrUpdateExternalId(UserContextBo userContextBo, string patientIdentifier)
        {
            string existingExternalId = GetLocalExternalId(userContextBo.PersonId, Convert.ToInt32(userContextBo.ExternalSystemId));
            var personExtrenalXref = new PersonExternalXref
                {
                    PersonId = userContextBo.PersonId,
                    ExternalId = patientIdentifier,
                    ExternalSystemId = Convert.ToInt32(userContextBo.ExternalSystemId),
                    CreatedBy = 0,
                    ModifiedBy = 0
                };
            
            // The lookup returns the stored id, not whether a row exists, so a row whose
            // ExternalId is null or empty counts as missing and the insert path is taken.
            if (existingExternalId.IsNullOrEmpty())
            {
                InsertExternalId(personExtrenalXref);
            }
            else
            {
                UpdateExternalId(personExtrenalXref);
            }
        }

        public void InsertExternalId(PersonExternalXref personExternalXref)
        {
            using (var personExternalXrefDataContext = new PersonExternalXrefDataContext(connectionString))
            {
                personExternalXrefDataContext.PersonExternalXref.InsertOnSubmit(personExternalXref);
                personExternalXrefDataContext.SubmitChanges();
            }
        }

        /// <summary>
        /// Replaces rather than edits: the first row matching the person and external system is
        /// deleted and committed, and only then is the new row inserted and committed in a second
        /// SubmitChanges.
        /// </summary>
        public void UpdateExternalId(PersonExternalXref personExternalXref)
        {
            using (var personExternalXrefDataContext = new PersonExternalXrefDataContext(connectionString))
            {
                PersonExternalXref existingPersonExternalXref =
                    personExternalXrefDataContext.PersonExternalXref.FirstOrDefault(
                        p =>
                        p.PersonId.Equals(personExternalXref.PersonId) &&
                        p.ExternalSystemId.Equals(personExternalXref.ExternalSystemId));

                personExternalXrefDataContext.PersonExternalXref.DeleteAllOnSubmit(new List<PersonExternalXref>() { existingPersonExternalXref});
                personExternalXrefDataContext.SubmitChanges();


                personExternalXrefDataContext.PersonExternalXref.InsertOnSubmit(personExternalXref);
                personExternalXrefDataContext.SubmitChanges();
            }
        }

        /// <summary>
        /// Gets the person nbr.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns></returns>
        public string GetPersonNbr(Guid personId)
        {
            using (var dataContext = new DataContext(connectionString))
            {
                // SingleOrDefault gives null when no person matches and throws if more than one
                // row has this id.
                Person person = dataContext.GetTable<Person>().Where(p => p.PersonId == personId).SingleOrDefault();
                return person == null ? null : person.PersonNbr;
            }
        }

        public Person GetPerson(Guid personId)
        {
            using (var dataContext = new DataContext(connectionString))
            {
                Person person = dataContext.GetTable<Person>().Where(p => p.PersonId == personId).SingleOrDefault();
                return person;
            }
        }


        /// <summary>
        /// AddOrUpdateExternalId uses this to choose between insert and update; the result is null
        /// when the person has no row for that external system, and more than one matching row
        /// makes SingleOrDefault throw.
        /// </summary>
        public string GetLocalExternalId(Guid personId, int externalSystemId)
        {
            using (var dataContext = new DataContext(connectionString))
            {
                PersonExternalXref personExternalXref = dataContext.GetTable<PersonExternalXref>().Where(
                    p => p.PersonId == personId && p.ExternalSystemId == externalSystemId).SingleOrDefault();
                return personExternalXref == null ? null : personExternalXref.ExternalId;
            }
        }

        public string GetAssigningAuthorityOid(int externalSystemId)
        {
            using (var dataContext = new DataContext(connectionString))
            {
                ExternalSystem externalSystem =
                    dataContext.GetTable<ExternalSystem>().Where(e => e.Id == externalSystemId).SingleOrDefault();
                return externalSystem == null ? null : externalSystem.Oid;
            }
        }

        /// <summary>
        /// Returns null for a null, empty or whitespace identifier. Otherwise the authority Id is
        /// the OID of the user's external system, which is null when that system has no row, with
        /// an empty name and the ISO id type.
        /// </summary>
        public DomainPatientId CreateAssigningAuthority(string patientIdentifier, UserContextBo userContextBo)
        {
            DomainPatientId assigningAuthority = null;
            if (!string.IsNullOrWhiteSpace(patientIdentifier))
            {
                assigningAuthority = new DomainPatientId()
                {
                    AssigningAuthority = new AssigningAuthority()
                   {
                       Id = GetAssigningAuthorityOid(Convert.ToInt32(userContextBo.ExternalSystemId)),
                       Name = string.Empty,
                       IdType = "ISO"
                   },
                    Id = patientIdentifier
                };
            }
            return assigningAuthority;
        }
    }


    /// <summary>
    /// Typed context for the cross-reference table; the LINQ to SQL base constructor fills the
    /// public Table field, which InsertExternalId and UpdateExternalId use directly.
    /// </summary>
    public class PersonExternalXrefDataContext : DataContext
    {
        public Table<PersonExternalXref> PersonExternalXref;

        public PersonExternalXrefDataContext(string connection) : base(connection)
        {
        }
    }
}

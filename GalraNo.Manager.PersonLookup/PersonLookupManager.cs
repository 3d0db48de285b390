using System;
using System.Collections.Generic;
using GalraNo.Contract.PersonLookup;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Server.Core;
using GalraNo.iFX.Server.SessionManagement;

namespace GalraNo.Manager.PersonLookup
{
    /// <summary>
    /// The person lookup service of the intranet: finds the persons of the session's enterprise by criteria or
    /// by one identifier (medical record and encounter numbers being those of the session's practice), and gives
    /// the user's lookup display settings. Its proxy (031) reaches it at its base address + this class's name.
    /// </summary>
    [IntranetServiceBehavior]
    public class PersonLookupManager : ServiceBase, IPersonLookupManager
    {
        public IEnumerable<LookupResult> Find(FilterCriteria criteria)
        {
            return DataAccess().Find(criteria);
        }

        public IEnumerable<LookupResult> FindBySSN(string ssn)
        {
            return DataAccess().FindBySSN(ssn);
        }

        public IEnumerable<LookupResult> FindByHomePhone(string homePhone)
        {
            return DataAccess().FindByHomePhone(homePhone);
        }

        public LookupResult FindByMedicalRecordNumber(string medicalRecordNumber)
        {
            return DataAccess().FindByMedicalRecordNumber(medicalRecordNumber);
        }

        public LookupResult FindByPersonNumber(string personNumber)
        {
            return DataAccess().FindByPersonNumber(personNumber);
        }

        public LookupResult FindByOtherId(string otherId)
        {
            return DataAccess().FindByOtherId(otherId);
        }

        public LookupResult FindByEncounterNumber(Int32 encounterNumber)
        {
            return DataAccess().FindByEncounterNumber(encounterNumber);
        }

        public PersonLookUpDisplay GetSettings()
        {
            return DataAccess().GetSettings();
        }

        public void Dispose()
        {
        }

        /// <summary>The data access for the user that the call's session (by its session header) is signed in as.</summary>
        private PersonLookupDataAccess DataAccess()
        {
            if (Session == null)
            {
                SessionHeader header = Header<SessionHeader>.Get();
                Session = header == null ? null : SessionManager.Get(header.SessionId);
            }
            if (Session == null || Session.User == null)
                throw new InvalidOperationException("The call has no signed-in session.");
            return new PersonLookupDataAccess(Session.User.EnterpriseId, Session.User.PracticeId, Session.User.UserId);
        }
    }
}

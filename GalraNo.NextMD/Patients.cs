using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.Practice
{
    /// <summary>A person of the practice management database (table person) as the portal enrolls it.</summary>
    [Serializable]
    public partial class NextMDPatient : GalraNo.GaldaRel.NGWebObject
    {
        internal const string Columns = "person_id, person_nbr, first_name, last_name, date_of_birth, enterprise_id, practice_id";

        public NextMDPatient()
        {
            PersonId = string.Empty;
            PersonNumber = string.Empty;
            FirstName = string.Empty;
            LastName = string.Empty;
            DateOfBirth = string.Empty;
            EnterpriseId = string.Empty;
            PracticeId = string.Empty;
            PatientPractices = new GalraNo.GaldaRel.Practice.GaldaRelPatientPracticeCollection();
        }

        public string PersonId { get; set; }

        public string PersonNumber { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        /// <summary>yyyyMMdd.</summary>
        public string DateOfBirth { get; set; }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        /// <summary>The person of that id; an unknown id leaves the patient empty.</summary>
        public NextMDPatient(ClientDatabaseConnection cdb, string personId)
            : this()
        {
            Read(cdb, "SELECT " + Columns + " FROM person WHERE person_id = @person_id", new SmartParam("@person_id", personId ?? string.Empty));
        }

        /// <summary>The portal user name of the patient.</summary>
        public string UserName { get; set; }

        public bool AccountLocked { get; set; }

        public GalraNo.GaldaRel.Practice.GaldaRelPatientPracticeCollection PatientPractices { get; set; }

        /// <summary>The patient's first and last name.</summary>
        public string BuildNameString()
        {
            return ((FirstName ?? string.Empty).Trim() + " " + (LastName ?? string.Empty).Trim()).Trim();
        }

        /// <summary>Locks or unlocks the patient's portal profile (table profile).</summary>
        public void SetAccountLockStatus(ClientDatabaseConnection cdb, bool locked)
        {
            cdb.ExecuteNonQuery("UPDATE profile SET account_locked_ind = @account_locked_ind, lock_timestamp = @lock_timestamp WHERE person_id = @person_id",
                new SmartParam("@account_locked_ind", locked ? "Y" : "N"), new SmartParam("@lock_timestamp", locked ? (object)DateTime.Now : DBNull.Value),
                new SmartParam("@person_id", PersonId));
        }

        /// <summary>Fills the patient from the first row the query (selecting Columns) returns; false where it returns none.</summary>
        internal bool Read(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, parms))
            {
                if (!reader.Read())
                    return false;
                PersonId = Field(reader, 0);
                PersonNumber = Field(reader, 1).Trim();
                FirstName = Field(reader, 2);
                LastName = Field(reader, 3);
                DateOfBirth = Field(reader, 4);
                EnterpriseId = Field(reader, 5);
                PracticeId = Field(reader, 6);
                return true;
            }
        }

        private static string Field(IDataReader reader, int index)
        {
            return reader.IsDBNull(index) ? string.Empty : Convert.ToString(reader.GetValue(index));
        }

        /// <summary>The person with this name and date of birth (the first by person number); false where none has them.</summary>
        internal bool FindByNameAndBirthDate(ClientDatabaseConnection cdb, string firstName, string lastName, string dateOfBirth)
        {
            return Read(cdb, "SELECT " + Columns + " FROM person WHERE first_name = @first_name AND last_name = @last_name AND date_of_birth = @dob ORDER BY person_nbr",
                new SmartParam("@first_name", firstName ?? string.Empty),
                new SmartParam("@last_name", lastName ?? string.Empty),
                new SmartParam("@dob", dateOfBirth ?? string.Empty));
        }

        /// <summary>
        /// Adds this patient as a new person of the practice a portal practice id names (table
        /// portal_practices), with the next person number of its enterprise.
        /// </summary>
        internal void Create(ClientDatabaseConnection cdb, string nxPracticeId, string phone, string sex)
        {
            using (IDataReader reader = cdb.Query("SELECT enterprise_id, practice_id FROM portal_practices WHERE nx_practice_id = @nx_practice_id",
                CommandBehavior.Default, new SmartParam("@nx_practice_id", nxPracticeId ?? string.Empty)))
            {
                if (!reader.Read())
                    throw new InvalidOperationException("Practice " + nxPracticeId + " is not set up for the portal.");
                EnterpriseId = Field(reader, 0);
                PracticeId = Field(reader, 1);
            }
            long next = 1;
            using (IDataReader reader = cdb.Query("SELECT person_nbr FROM person WHERE enterprise_id = @enterprise_id",
                CommandBehavior.Default, new SmartParam("@enterprise_id", EnterpriseId)))
            {
                while (reader.Read())
                {
                    long nbr;
                    if (long.TryParse(Field(reader, 0).Trim(), out nbr) && nbr >= next)
                        next = nbr + 1;
                }
            }
            PersonId = Guid.NewGuid().ToString().ToUpper();
            PersonNumber = next.ToString();
            cdb.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, date_of_birth, home_phone, sex) " +
                "VALUES (@person_id, @enterprise_id, @practice_id, @person_nbr, @first_name, @last_name, @dob, @phone, @sex)",
                new SmartParam("@person_id", PersonId),
                new SmartParam("@enterprise_id", EnterpriseId),
                new SmartParam("@practice_id", PracticeId),
                new SmartParam("@person_nbr", PersonNumber),
                new SmartParam("@first_name", FirstName ?? string.Empty),
                new SmartParam("@last_name", LastName ?? string.Empty),
                new SmartParam("@dob", DateOfBirth ?? string.Empty),
                new SmartParam("@phone", phone ?? string.Empty),
                new SmartParam("@sex", string.IsNullOrEmpty(sex) ? string.Empty : sex.Substring(0, 1).ToUpper()));
        }
    }

    /// <summary>Patients picked or found for the portal screens.</summary>
    [Serializable]
    public partial class NextMDPatientCollection : List<NextMDPatient>
    {
        public NextMDPatientCollection()
        { }

        /// <summary>The person of that id (table person); empty where there is none.</summary>
        public NextMDPatientCollection(ClientDatabaseConnection cdb, string personId)
        {
            NextMDPatient patient = new NextMDPatient();
            if (patient.Read(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE person_id = @person_id", new SmartParam("@person_id", personId ?? string.Empty)))
                Add(patient);
        }
    }
}

namespace GalraNo.GaldaRel.Guardian
{
    /// <summary>A patient the portal looks up by name and date of birth; PersonId stays empty where none has them.</summary>
    [Serializable]
    public class NGWebPatient : NextMDPatient
    {
        public NGWebPatient()
        { }

        public NGWebPatient(ClientDatabaseConnection cdb, string firstName, string lastName, string dateOfBirth)
        {
            FindByNameAndBirthDate(cdb, firstName, lastName, dateOfBirth);
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// Enrolls a practice management patient on a portal site: finds (or, given its details, creates) the
    /// person and keeps one enrollment row per person and site (table portal_enrollments). Patient is null
    /// where no person is found.
    /// </summary>
    public partial class PatientPortalAPIEnrollment
    {
        private readonly string m_ExternalId;
        private readonly string m_SiteId;
        private readonly string m_NxPracticeId;

        private PatientPortalAPIEnrollment(string externalId, string siteId, string nxPracticeId)
        {
            m_ExternalId = externalId ?? string.Empty;
            m_SiteId = siteId ?? string.Empty;
            m_NxPracticeId = nxPracticeId ?? string.Empty;
        }

        /// <summary>The person with this person number.</summary>
        public PatientPortalAPIEnrollment(ClientDatabaseConnection cdb, string externalId, string siteId, string personNumber, string nxPracticeId)
            : this(externalId, siteId, nxPracticeId)
        {
            Find(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE TRIM(person_nbr) = @person_nbr",
                new SmartParam("@person_nbr", (personNumber ?? string.Empty).Trim()));
        }

        /// <summary>The person whose other id number is the external id.</summary>
        public PatientPortalAPIEnrollment(ClientDatabaseConnection cdb, string externalId, string siteId)
            : this(cdb, externalId, siteId, null, false)
        { }

        /// <summary>With extTable, the person the external id table (person_external_ids) gives the external id to.</summary>
        public PatientPortalAPIEnrollment(ClientDatabaseConnection cdb, string externalId, string siteId, bool extTable)
            : this(externalId, siteId, null)
        {
            if (!extTable)
                FindByOtherId(cdb, null, false);
            else
                Find(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE person_id IN (SELECT person_id FROM person_external_ids WHERE external_id = @external_id)",
                    new SmartParam("@external_id", m_ExternalId));
        }

        /// <summary>The person whose other id number is the external id and, with useDob, born on dob (yyyyMMdd).</summary>
        public PatientPortalAPIEnrollment(ClientDatabaseConnection cdb, string externalId, string siteId, string dob, bool useDob)
            : this(externalId, siteId, null)
        {
            FindByOtherId(cdb, dob, useDob);
        }

        /// <summary>
        /// The person the external system knows by the external id; where it knows none, a new person of
        /// the practice with these details, given that id. The person is enrolled on the site.
        /// </summary>
        public PatientPortalAPIEnrollment(ClientDatabaseConnection cdb, string externalId, string extSystemId, string siteId, string nxPracticeId,
            string firstName, string lastName, string dob, string phone, string gender, int userId)
            : this(externalId, siteId, nxPracticeId)
        {
            Find(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE person_id IN (SELECT person_id FROM person_external_ids WHERE external_id = @external_id AND ext_system_id = @ext_system_id)",
                new SmartParam("@external_id", m_ExternalId), new SmartParam("@ext_system_id", extSystemId ?? string.Empty));
            if (Patient == null)
            {
                NextMDPatient patient = new NextMDPatient();
                patient.FirstName = firstName;
                patient.LastName = lastName;
                patient.DateOfBirth = dob;
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    patient.Create(cdb, nxPracticeId, phone, gender);
                    cdb.ExecuteNonQuery("INSERT INTO person_external_ids (external_id, ext_system_id, person_id, created_by) VALUES (@external_id, @ext_system_id, @person_id, @created_by)",
                        new SmartParam("@external_id", m_ExternalId), new SmartParam("@ext_system_id", extSystemId ?? string.Empty),
                        new SmartParam("@person_id", patient.PersonId), new SmartParam("@created_by", userId));
                    tb.Complete();
                }
                Patient = patient;
            }
            CreateClientEnrollmentRecord(cdb);
        }

        public NextMDPatient Patient { get; private set; }

        private void Find(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            NextMDPatient patient = new NextMDPatient();
            Patient = patient.Read(cdb, sql, parms) ? patient : null;
        }

        private void FindByOtherId(ClientDatabaseConnection cdb, string dob, bool useDob)
        {
            if (useDob)
                Find(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE other_id_number = @external_id AND date_of_birth = @dob",
                    new SmartParam("@external_id", m_ExternalId), new SmartParam("@dob", dob ?? string.Empty));
            else
                Find(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE other_id_number = @external_id",
                    new SmartParam("@external_id", m_ExternalId));
        }

        /// <summary>Enrolls the patient on the site (once); false where there is no patient.</summary>
        public bool CreateClientEnrollmentRecord(ClientDatabaseConnection cdb)
        {
            if (Patient == null || string.IsNullOrEmpty(Patient.PersonId))
                return false;
            SmartParam[] key = { new SmartParam("@person_id", Patient.PersonId), new SmartParam("@site_id", m_SiteId) };
            if (cdb.ExecuteScalar("SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @person_id AND site_id = @site_id", key) == 0)
                cdb.ExecuteNonQuery("INSERT INTO portal_enrollments (person_id, site_id, nx_practice_id, external_id, create_timestamp) VALUES (@person_id, @site_id, @nx_practice_id, @external_id, @create_timestamp)",
                    new SmartParam("@person_id", Patient.PersonId), new SmartParam("@site_id", m_SiteId),
                    new SmartParam("@nx_practice_id", m_NxPracticeId), new SmartParam("@external_id", m_ExternalId),
                    new SmartParam("@create_timestamp", DateTime.Now));
            return true;
        }
    }
}

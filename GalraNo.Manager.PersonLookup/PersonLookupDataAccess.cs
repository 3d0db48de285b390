using System;
using System.Collections.Generic;
using GalraNo.Contract.PersonLookup;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Manager.PersonLookup
{
    /// <summary>
    /// The person lookup's reads: persons of one enterprise (person), with their medical record number in one
    /// practice (patient), found by name, identifier or an encounter of the practice (patient_encounter); and the
    /// user's people lookup limit (epm_user_pref).
    /// </summary>
    public class PersonLookupDataAccess
    {
        private const string SelectPersons =
            "SELECT p.person_id, p.person_nbr, p.other_id_number, pt.med_rec_nbr, p.last_name, p.first_name, p.middle_name, " +
            "p.date_of_birth, p.sex, p.ssn, p.home_phone " +
            "FROM person p LEFT OUTER JOIN patient pt ON pt.person_id = p.person_id AND pt.practice_id = @practice_id " +
            "WHERE p.enterprise_id = @enterprise_id";

        private const string OrderByName = " ORDER BY p.last_name, p.first_name, p.person_nbr";

        private readonly string m_EnterpriseId;
        private readonly string m_PracticeId;
        private readonly string m_UserId;

        public PersonLookupDataAccess(string enterpriseId, string practiceId, string userId)
        {
            m_EnterpriseId = enterpriseId;
            m_PracticeId = practiceId;
            m_UserId = userId;
        }

        public List<LookupResult> Find(FilterCriteria criteria)
        {
            string where = string.Empty;
            var parms = new List<SmartParam>();
            if (criteria != null && !string.IsNullOrEmpty(criteria.LastName))
            {
                where += " AND p.last_name LIKE @last_name";
                parms.Add(new SmartParam("@last_name", criteria.LastName + "%"));
            }
            if (criteria != null && !string.IsNullOrEmpty(criteria.FirstName))
            {
                where += " AND p.first_name LIKE @first_name";
                parms.Add(new SmartParam("@first_name", criteria.FirstName + "%"));
            }
            if (criteria != null && !string.IsNullOrEmpty(criteria.DateOfBirth))
            {
                where += " AND p.date_of_birth = @date_of_birth";
                parms.Add(new SmartParam("@date_of_birth", criteria.DateOfBirth));
            }
            return Read(where + OrderByName, parms.ToArray());
        }

        public List<LookupResult> FindBySSN(string ssn)
        {
            return Read(" AND p.ssn = @ssn" + OrderByName, new SmartParam("@ssn", ssn));
        }

        public List<LookupResult> FindByHomePhone(string homePhone)
        {
            return Read(" AND p.home_phone = @home_phone" + OrderByName, new SmartParam("@home_phone", homePhone));
        }

        public LookupResult FindByMedicalRecordNumber(string medicalRecordNumber)
        {
            return First(Read(" AND pt.med_rec_nbr = @med_rec_nbr", new SmartParam("@med_rec_nbr", medicalRecordNumber)));
        }

        public LookupResult FindByPersonNumber(string personNumber)
        {
            return First(Read(" AND p.person_nbr = @person_nbr", new SmartParam("@person_nbr", personNumber)));
        }

        public LookupResult FindByOtherId(string otherId)
        {
            return First(Read(" AND p.other_id_number = @other_id_number", new SmartParam("@other_id_number", otherId)));
        }

        public LookupResult FindByEncounterNumber(int encounterNumber)
        {
            return First(Read(" AND EXISTS (SELECT 1 FROM patient_encounter pe WHERE pe.person_id = p.person_id " +
                "AND pe.practice_id = @enc_practice_id AND pe.enc_nbr = @enc_nbr)",
                new SmartParam("@enc_practice_id", m_PracticeId), new SmartParam("@enc_nbr", encounterNumber)));
        }

        public PersonLookUpDisplay GetSettings()
        {
            var display = new PersonLookUpDisplay();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader("SELECT people_lookup_limit FROM epm_user_pref WHERE user_id = @user_id",
                db, new SmartParam("@user_id", Convert.ToInt32(m_UserId))))
            {
                if (reader.Read() && !reader["people_lookup_limit"].IsNull)
                    display.LookupLimit = reader["people_lookup_limit"].GetInt32();
            }
            return display;
        }

        private List<LookupResult> Read(string condition, params SmartParam[] parameters)
        {
            var parms = new List<SmartParam>(parameters);
            parms.Add(new SmartParam("@practice_id", m_PracticeId));
            parms.Add(new SmartParam("@enterprise_id", m_EnterpriseId));
            var results = new List<LookupResult>();
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(SelectPersons + condition, db, parms.ToArray()))
            {
                while (reader.Read())
                {
                    results.Add(new LookupResult
                    {
                        PersonId = reader["person_id"].GetSysGuid(),
                        PersonNumber = reader["person_nbr"].GetString().Trim(),
                        OtherIdNumber = reader["other_id_number"].GetNullableString(),
                        MedicalRecordNumber = reader["med_rec_nbr"].GetNullableString(),
                        LastName = reader["last_name"].GetNullableString(),
                        FirstName = reader["first_name"].GetNullableString(),
                        MiddleName = reader["middle_name"].GetNullableString(),
                        DateOfBirth = reader["date_of_birth"].GetNullableString(),
                        Sex = reader["sex"].GetNullableString(),
                        SSN = reader["ssn"].GetNullableString(),
                        HomePhone = reader["home_phone"].GetNullableString()
                    });
                }
            }
            return results;
        }

        private static LookupResult First(List<LookupResult> results)
        {
            return results.Count > 0 ? results[0] : null;
        }
    }
}

using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.Sig
{
    /// <summary>The patient a prescription is for (person).</summary>
    public class Patient
    {
        public string PatientID { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
        public string Sex { get; set; }
        public string DateOfBirth { get; set; }
    }

    /// <summary>Reads a patient by person id.</summary>
    public class PatientLoader
    {
        /// <summary>The person of that id, or null.</summary>
        public Patient GetByPersonID(string personId)
        {
            return Load("SELECT person_id, first_name, last_name, middle_name, sex, date_of_birth FROM person WHERE person_id = @person_id",
                new SmartParam("@person_id", personId));
        }

        /// <summary>The person of that id registered at the practice, or null.</summary>
        public Patient GetByPersonID(string personId, string practiceId)
        {
            return Load("SELECT person_id, first_name, last_name, middle_name, sex, date_of_birth FROM person WHERE person_id = @person_id AND practice_id = @practice_id",
                new SmartParam("@person_id", personId), new SmartParam("@practice_id", practiceId));
        }

        private static Patient Load(string sql, params SmartParam[] parameters)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, parameters))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                return new Patient
                {
                    PatientID = row["person_id"].GetString(),
                    FirstName = row["first_name"].GetString(),
                    MiddleName = row["middle_name"].GetString(),
                    LastName = row["last_name"].GetString(),
                    Sex = row["sex"].GetString(),
                    DateOfBirth = row["date_of_birth"].GetString()
                };
            }
        }
    }
}

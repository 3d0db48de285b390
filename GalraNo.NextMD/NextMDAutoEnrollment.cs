using System;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.Practice
{
    /// <summary>
    /// The enrollment of one chosen person: the patient's details (from the person table, or from the
    /// site's own procedure), the enrollment row (table ngweb_enrollment) and the AUTO_ENROLL export
    /// message that creates the account on the portal.
    /// </summary>
    public class NextMDAutoEnrollment
    {
        public const string AutoEnrollMessageType = "AUTO_ENROLL";

        private readonly NextMDPersonToAutoEnroll m_Person;

        public NextMDAutoEnrollment(ClientDatabaseConnection cdb, NextMDPersonToAutoEnroll person)
        {
            m_Person = person;
            LoadPatient(cdb, "SELECT person_id, first_name, last_name, email_address FROM person WHERE person_id = @person_id");
        }

        /// <summary>The patient's details from the site's own procedure (called with the person's id).</summary>
        public NextMDAutoEnrollment(ClientDatabaseConnection cdb, NextMDPersonToAutoEnroll person, string customProcedureName)
        {
            m_Person = person;
            LoadPatient(cdb, "SELECT person_id, first_name, last_name, email_address FROM " + customProcedureName + "(@person_id)");
        }

        private void LoadPatient(ClientDatabaseConnection cdb, string sql)
        {
            NextMDPersonToAutoEnroll person = m_Person;
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, new SmartParam("@person_id", person.PersonId)))
            {
                if (reader.Read())
                {
                    Patient = new GaldaRelPatient
                    {
                        PersonId = Convert.ToString(reader.GetValue(0)),
                        FirstName = reader.IsDBNull(1) ? string.Empty : Convert.ToString(reader.GetValue(1)),
                        LastName = reader.IsDBNull(2) ? string.Empty : Convert.ToString(reader.GetValue(2)),
                        Email = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3)),
                        PracticeId = person.NxPracticeId
                    };
                }
            }
        }

        /// <summary>The patient, or null where the person was not found.</summary>
        public GaldaRelPatient Patient { get; private set; }

        /// <summary>Writes the enrollment row of the person.</summary>
        public void Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            cdb.ExecuteNonQuery("INSERT INTO ngweb_enrollment (row_id, person_id, nx_practice_id, user_name, email_address, created_by, create_timestamp) " +
                "VALUES (@row_id, @person_id, @nx_practice_id, @user_name, @email_address, @created_by, @create_timestamp)",
                new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@person_id", m_Person.PersonId),
                new SmartParam("@nx_practice_id", m_Person.NxPracticeId), new SmartParam("@user_name", m_Person.UserName),
                new SmartParam("@email_address", Patient == null ? string.Empty : Patient.Email),
                new SmartParam("@created_by", currentUser == null ? string.Empty : currentUser.Id), new SmartParam("@create_timestamp", DateTime.Now));
        }

        /// <summary>Queues the message that creates the person's portal account; an exception where it could not be saved.</summary>
        public void Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            string xml;
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(NextMDPersonToAutoEnroll)).Serialize(w, m_Person);
                xml = w.ToString();
            }
            GaldaRelExportMessage message = new GaldaRelExportMessage
            {
                Type = AutoEnrollMessageType,
                NXPracticeGUID = m_Person.NxPracticeId,
                NXPatientGUID = m_Person.PersonId,
                Message = xml
            };
            if (!message.Save(cdb, currentUser))
                throw new Exception(message.LastErrorMessage);
        }
    }
}

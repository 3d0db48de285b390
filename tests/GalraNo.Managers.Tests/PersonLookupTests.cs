using System;
using System.Linq;
using GalraNo.Contract.PersonLookup;
using GalraNo.Data;
using GalraNo.Manager.PersonLookup;
using GalraNo.Proxy.PersonLookup;
using Xunit;

namespace GalraNo.Managers.Tests
{
    // Person lookup (031's proxy, the manager over person and patient): a person of the session's enterprise,
    // a patient of the session's practice, with a medical record number there and another in a second practice.
    [Collection("Managers")]
    public class PersonLookupTests : IDisposable
    {
        private static readonly Guid PersonId = new Guid("93800000-0000-0000-0000-000000000001");

        public PersonLookupTests()
        {
            Clean();
            using (DatabaseClient db = Services.Open())
            {
                db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, date_of_birth, ssn, home_phone) " +
                    "VALUES (@id, @e, @p, '938001', 'Tester', 'Ann', '19800101', '938000001', '5550100')",
                    new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Services.Enterprise), new SmartParam("@p", Services.Practice));
                db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@e, @p, @id, 'MRN938001')",
                    new SmartParam("@e", Services.Enterprise), new SmartParam("@p", Services.Practice), new SmartParam("@id", PersonId, DBCommand.DbDataTypes.Guid));
                db.ExecuteNonQuery("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@e, '9382', @id, 'MRN938002')",
                    new SmartParam("@e", Services.Enterprise), new SmartParam("@id", PersonId, DBCommand.DbDataTypes.Guid));
            }
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (DatabaseClient db = Services.Open())
            {
                db.ExecuteNonQuery("DELETE FROM patient WHERE person_id = @id", new SmartParam("@id", PersonId, DBCommand.DbDataTypes.Guid));
                db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
            }
        }

        [Fact]
        public void PersonIsFoundBySocialSecurityNumber()
        {
            using (var proxy = new PersonLookupProxy(Services.BaseAddress(typeof(PersonLookupManager))))
            {
                LookupResult found = proxy.FindBySSN("938000001").Single();

                Assert.Equal(PersonId, found.PersonId);
                Assert.Equal("938001", found.PersonNumber);
                Assert.Equal("Tester", found.LastName);
                Assert.Equal("Ann", found.FirstName);
                Assert.Equal("MRN938001", found.MedicalRecordNumber);
            }
        }

        [Fact]
        public void MedicalRecordNumberIsTheSessionPracticesOnly()
        {
            using (var proxy = new PersonLookupProxy(Services.BaseAddress(typeof(PersonLookupManager))))
            {
                Assert.Equal(PersonId, proxy.FindByMedicalRecordNumber("MRN938001").PersonId);
                Assert.Null(proxy.FindByMedicalRecordNumber("MRN938002"));
            }
        }
    }
}

/*
 * Reads a practice's phone number by practice id via LINQ to SQL, opening a new DataContext on
 * each call.
 */
using System.Linq;
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.PatientServices.Dao
{
    public class PatientServicesDao : IPatientServicesDao
    {
        private readonly string connString;

        public PatientServicesDao(string connString)
        {
            this.connString = connString;
        }

        public string GetPracticePhone(string practiceId)
        {
            using(var con = new DataContext(connString))
            {
                // SingleOrDefault returns null when no practice matches and throws if more than
                // one row has the id.
                return con.GetTable<Practice>()
                    .Where(p => p.PracticeId == practiceId)
                    .Select(p => p.Phone)
                    .SingleOrDefault();
            }
        }
    }
}

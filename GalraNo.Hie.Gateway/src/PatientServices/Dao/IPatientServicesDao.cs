/*
 * Declares a lookup of the phone number stored for one practice id.
 */
namespace GalraNo.Hie.Gateway.PatientServices.Dao
{
    public interface IPatientServicesDao
    {
        string GetPracticePhone(string practiceId);
    }
}

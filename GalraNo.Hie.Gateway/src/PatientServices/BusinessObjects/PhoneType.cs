/*
 * Enumerates contact kinds from Home at 0, with Email listed among them.
 */
namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public enum PhoneType
    {
        Home = 0,
        Work,
        SecondHome,
        Email,
        Mobile,
        Alternate
    }
}

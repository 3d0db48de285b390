/*
 * Lists three status filters; All comes first, so default(ActiveStatus) is All.
 */
namespace GalraNo.Hie.Model.PatientServices
{
    public enum ActiveStatus
    {
        All,
        Active,
        InActive
    }
}

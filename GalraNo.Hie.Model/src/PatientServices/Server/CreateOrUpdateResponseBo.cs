/*
 * Response that adds nothing to the base header, acknowledgement type and details.
 */
namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class CreateOrUpdateResponseBo : BaseResponseBo
    {
    } 
}

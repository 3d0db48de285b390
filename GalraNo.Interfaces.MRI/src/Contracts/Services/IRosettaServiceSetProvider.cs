/*
 * Contract for finding which main, monitor and FTP service names form the current environment.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Services
{
    public interface IRosettaServiceSetProvider
    {
        RosettaServiceSet GetRosettaServiceSet();
    }
}

/*
 * Fixed names of the FTP service. Its keyword is added to an environment prefix to form the FTP
 * service's name.
 */
namespace GalraNo.Interfaces.MRI.Core
{
    public class RosettaFTPService
    {
        public static readonly string ServiceNameKeyword = "RosettaFTPService";
        public static readonly string ServiceDisplayName = "Rosetta FTP Service";
        public static readonly string ServiceExe = "RosettaFTPService.exe";
    }
}

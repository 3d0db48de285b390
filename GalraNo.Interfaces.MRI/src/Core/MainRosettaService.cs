/*
 * Fixed names of the main service. Its keyword is the name suffix used to recognise main services.
 */
namespace GalraNo.Interfaces.MRI.Core
{
    public class MainRosettaService
    {
        public static readonly string ServiceNameKeyWord = "RosettaService";
        public static readonly string ServiceExe = "RosettaInterfaceService.exe";
    }
}

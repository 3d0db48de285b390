namespace GalraNo.Interfaces.FTPServer
{
    using System.ServiceProcess;

    static class Program
    {
        static void Main()
        {
            ServiceBase.Run(new ServiceBase[] { new RosettaFTPService() });
        }
    }
}

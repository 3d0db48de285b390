namespace GalraNo.Interfaces.FTPServer
{
    using System.ServiceProcess;

    /// <summary>
    /// The Windows service host of the FTP transfer server: starts Server on start and stops it on
    /// stop.
    /// </summary>
    public class RosettaFTPService : ServiceBase
    {
        private Server server;

        public RosettaFTPService()
        {
            this.ServiceName = "RosettaFTPService";
        }

        protected override void OnStart(string[] args)
        {
            this.server = new Server();
            this.server.Start();
        }

        protected override void OnStop()
        {
            if (this.server != null)
            {
                this.server.Stop();
                this.server = null;
            }
        }
    }
}

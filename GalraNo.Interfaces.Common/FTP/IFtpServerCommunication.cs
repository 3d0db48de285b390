using System.Collections.Generic;
using GalraNo.Interfaces.Common.Remoting.Service;

namespace GalraNo.Interfaces.Common.FTP
{
    /// <summary>What the FTP service publishes over remoting to its console.</summary>
    public interface IFtpServerCommunication : IServerCommunication
    {
        List<FTPOptions> GetAgentList();
        void Start();
        void Stop();
        void ServerClosing();
    }
}

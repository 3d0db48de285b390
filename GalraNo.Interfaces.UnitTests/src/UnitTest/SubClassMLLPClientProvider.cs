/*
 * Subclasses TcpTransportProvider so a test can drop its live TCP connection on demand.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;

namespace GalraNo.Interfaces.UnitTest
{
	public class SubClassMLLPClientProvider : TcpTransportProvider
	{		
		public SubClassMLLPClientProvider(AgentInfo agentInfo, IMessageFormatter messageFormatter) :
			base(agentInfo, messageFormatter)
		{
			
		}

        public void KillConnection()
        {
           // Disconnect(true) closes the inherited client's socket and allows the socket to be
           // reused.
           tcpClient.Client.Disconnect(true);
        }
	}
}

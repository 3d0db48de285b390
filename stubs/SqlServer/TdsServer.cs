// Stand-in for SQL Server: the listener. Each client connection is a TdsSession on its own thread, with its own
// connection to the local PostgreSQL.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServer
{
    public sealed class TdsServer : IDisposable
    {
        private readonly TcpListener m_Listener;
        private readonly string m_Dsn;
        private int m_NextSpid = 51;

        public TdsServer(int port, string dsn)
        {
            m_Listener = new TcpListener(IPAddress.Loopback, port);
            m_Dsn = dsn;
        }

        public int Port
        {
            get { return ((IPEndPoint)m_Listener.LocalEndpoint).Port; }
        }

        public void Start()
        {
            m_Listener.Start();
            var accept = new Thread(AcceptLoop) { IsBackground = true, Name = "TDS accept" };
            accept.Start();
        }

        private void AcceptLoop()
        {
            while (true)
            {
                TcpClient client;
                try
                {
                    client = m_Listener.AcceptTcpClient();
                }
                catch (SocketException)
                {
                    return;
                }
                catch (ObjectDisposedException)
                {
                    return;
                }
                client.NoDelay = true;
                var session = new TdsSession(client, m_Dsn, Interlocked.Increment(ref m_NextSpid));
                new Thread(session.Run) { IsBackground = true, Name = "TDS session" }.Start();
            }
        }

        public void Dispose()
        {
            m_Listener.Stop();
        }
    }
}

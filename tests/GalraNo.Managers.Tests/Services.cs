using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.iFX.Server.SessionManagement;
using StructureMap;

namespace GalraNo.Managers.Tests
{
    /// <summary>
    /// The managers as the intranet serves them to their proxies: each on net.tcp at a base address on this
    /// machine, its endpoint named by the manager's full name (the name its proxy asks for); the database of
    /// the process is the local one (db/setup.sh), and the session of the proxies' session header is signed in
    /// as the tests' user. Each host stays open for the whole run: Mono's net.tcp listener throws on a thread
    /// of its own when it is closed.
    /// </summary>
    internal static class Services
    {
        public const string Enterprise = "93801";
        public const string Practice = "9381";
        public const int UserId = 93801;

        private static readonly object s_Lock = new object();
        private static readonly Dictionary<Type, string> s_Hosts = new Dictionary<Type, string>();

        public static DatabaseClient Open()
        {
            lock (s_Lock)
            {
                if (InstanceMgr.ProcessInstance == null)
                    InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Managers.Tests"));
                return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            }
        }

        /// <summary>The base address that the manager is served at, for its proxy.</summary>
        public static string BaseAddress(Type manager)
        {
            lock (s_Lock)
            {
                string address;
                if (!s_Hosts.TryGetValue(manager, out address))
                {
                    Open().Dispose();
                    var session = new Session(new Container(), new SessionHeader { SessionId = ProxyHelpers.SessionId });
                    session.User = new SessionUser { EnterpriseId = Enterprise, PracticeId = Practice, UserId = UserId.ToString() };
                    SessionManager.Add(ProxyHelpers.SessionId, session);

                    address = "net.tcp://127.0.0.1:" + FreePort() + "/";
                    var host = new ServiceHost(manager, new Uri(address));
                    foreach (Type contract in manager.GetInterfaces().Where(i => i.GetCustomAttributes(typeof(ServiceContractAttribute), false).Length > 0))
                        host.AddServiceEndpoint(contract, new NetTcpBinding(SecurityMode.None), manager.FullName);
                    host.Open();
                    s_Hosts.Add(manager, address);
                }
                return address;
            }
        }

        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }
    }
}

using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.iFX.Server.Core;
using GalraNo.iFX.Server.SessionManagement;
using GalraNo.iFX.Test;
using StructureMap;
using StructureMap.Pipeline;
using Xunit;

namespace GalraNo.iFX.Server.Tests
{
    /// <summary>A service contract of this assembly, answered in process.</summary>
    [ServiceContract]
    public interface IEchoManager : IService
    {
        [OperationContract]
        string Echo(string text);
    }

    /// <summary>Answers with the text and the headers of the call it got.</summary>
    [InProcServiceBehavior]
    public class EchoManager : IEchoManager
    {
        public string Echo(string text)
        {
            InProcSessionHeader inProc = Header<InProcSessionHeader>.Get();
            SessionHeader session = Header<SessionHeader>.Get();
            return text
                + "|" + (inProc == null ? "-" : inProc.EnterpriseId + "/" + inProc.PracticeId + "/" + inProc.UserId + "/" + inProc.SessionId)
                + "|" + (session == null ? "-" : session.SessionId);
        }

        public void Dispose() { }
    }

    [ServiceContract]
    public interface ICounterManager : IService
    {
        [OperationContract]
        int Next();
    }

    /// <summary>An intranet service whose one instance serves every call.</summary>
    [IntranetServiceBehavior(Singulate = true)]
    public class CounterManager : ICounterManager
    {
        private int m_Count;

        public int Next() { return ++m_Count; }

        public void Dispose() { }
    }

    public interface IPlainWorker { }

    /// <summary>No service behaviour: the interface convention maps IPlainWorker to it.</summary>
    public class PlainWorker : IPlainWorker { }

    /// <summary>
    /// A test class as the harness means them to be written: it signs in by password "secret" or pin "1234"
    /// and then puts the user on the session.
    /// </summary>
    public class HarnessUser : UnitTestBase
    {
        public string LastLogin;
        public int Logouts;

        public override bool Login(string loginId, string password, string enterpriseId, string practiceId)
        {
            LastLogin = "password:" + loginId;
            return password == "secret" && SignIn(loginId, enterpriseId, practiceId);
        }

        public override bool Login(string pinId, string enterpriseId, string practiceId)
        {
            LastLogin = "pin:" + pinId;
            return pinId == "1234" && SignIn("47", enterpriseId, practiceId);
        }

        public override void Logout()
        {
            Logouts++;
            GetSession().User = null;
        }

        private bool SignIn(string userId, string enterpriseId, string practiceId)
        {
            GetSession().User = new SessionUser { EnterpriseId = enterpriseId, PracticeId = practiceId, UserId = userId };
            return true;
        }
    }

    public class UnitTestHarnessTests
    {
        [Fact]
        public void TestingContainerRegistersTheServicesOfTheGalraNoAssembliesByTheirBehaviourAndThePlainOnesByConvention()
        {
            IContainer container = TestingServiceContainer.Instance;

            Assert.IsType<InProcessClientFactory>(container.GetInstance<IClientFactory>());
            Assert.Same(container.GetInstance<IClientFactory>(), container.GetInstance<IClientFactory>());
            Assert.IsType<PlainWorker>(container.GetInstance<IPlainWorker>());
            // the intranet behaviour's Singulate is taken as Singleton
            Assert.Same(container.GetInstance<CounterManager>(), container.GetInstance<CounterManager>());
            Assert.NotSame(container.GetInstance<EchoManager>(), container.GetInstance<EchoManager>());
        }

        [Fact]
        public void GetSessionOpensOneSessionOnTheProxySessionIdOverTheTestingContainer()
        {
            var harness = new HarnessUser();

            Session session = harness.GetSession();

            Assert.Equal(ProxyHelpers.SessionId, session.SessionId);
            Assert.Same(TestingServiceContainer.Instance, session.ServiceContainer);
            Assert.Same(session, harness.GetSession());
            Assert.Same(session, new HarnessUser().GetSession());
        }

        [Fact]
        public void TestInternalSignsInCallsTheServiceInProcessWithTheUsersHeaderAndSignsOut()
        {
            var harness = new HarnessUser();
            string answer = null;

            harness.TestInternal<IEchoManager>(service => answer = service.Echo("hello"), false,
                new TestCredentials { LoginId = "47", Password = "secret", EnterpriseId = "0001", Pratice = "0002" });

            Assert.Equal("hello|0001/0002/47/" + ProxyHelpers.SessionId + "|-", answer);
            Assert.Equal("password:47", harness.LastLogin);
            Assert.Equal(1, harness.Logouts);
        }

        [Fact]
        public void TestInternalWithoutSignInSendsTheCallersHeader()
        {
            var harness = new HarnessUser();
            string answer = null;

            harness.TestInternal<IEchoManager>(service => answer = service.Echo("hi"), false, null,
                new InProcSessionHeader { EnterpriseId = "E", PracticeId = "P", UserId = "U", SessionId = "S" });

            Assert.Equal("hi|E/P/U/S|-", answer);
            Assert.Equal(0, harness.Logouts);
        }

        [Fact]
        public void TestManagerCallsTheServiceInProcessWithTheSessionHeader()
        {
            var harness = new HarnessUser();
            string answer = null;
            int first = 0, second = 0;

            harness.TestManager<IEchoManager>(service => answer = service.Echo("x"));
            harness.TestManager<ICounterManager>(service => first = service.Next());
            harness.TestManager<ICounterManager>(service => second = service.Next());

            Assert.Equal("x|-|" + ProxyHelpers.SessionId, answer);
            Assert.Equal(first + 1, second);
        }

        [Fact]
        public void APinSignsInByPinAndAFailedSignInStopsBeforeTheServiceIsCalled()
        {
            var harness = new HarnessUser();
            bool called = false;

            harness.TestManager<IEchoManager>(service => called = true, false,
                new TestCredentials { LoginId = "47", Password = "wrong", Pin = "1234", EnterpriseId = "0001", Pratice = "0002" });
            Assert.Equal("pin:1234", harness.LastLogin);
            Assert.True(called);

            called = false;
            var error = Assert.Throws<InvalidOperationException>(() => harness.TestManager<IEchoManager>(service => called = true, false,
                new TestCredentials { LoginId = "47", Password = "wrong", EnterpriseId = "0001", Pratice = "0002" }));
            Assert.Equal("password:47", harness.LastLogin);
            Assert.False(called);
            Assert.Contains("could not be authenticated", error.Message);
        }
    }
}

/*
 * Checks ServerProxyProvider, which returns a remoting proxy for a server type at a channel
 * address. It is built from three mocked collaborators: a repository that reports whether a type
 * is already registered, a registrar that registers a type, and a proxy provider that creates the
 * proxy. SetUp creates fresh mocks before each test, so expectations never carry over from one
 * test to the next.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaClient.Remoting
{
    using GalraNo.Interfaces.Common.Remoting;
    using GalraNo.Interfaces.Common.Remoting.Core;
    using GalraNo.Interfaces.Common.Remoting.Service;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    public class TestRosettaServerProxyProvider
    {
        #region member variables

        private ServerProxyProvider sut;

        private IRegisteredRemoteTypeRepository registeredTypeRepository;

        private IRemoteTypeRegistrar typeRegistrar;

        private IProxyProvider proxyProvider;

        private string channelAddress;

        private IRosettaServerCommunication rosettaServer;

        private System.Type serverType;

        #endregion

        #region setup and teardown

        [SetUp]
        public void SetUp()
        {
            this.registeredTypeRepository = MockRepository.GenerateMock<IRegisteredRemoteTypeRepository>();
            this.typeRegistrar = MockRepository.GenerateMock<IRemoteTypeRegistrar>();
            this.proxyProvider = MockRepository.GenerateMock<IProxyProvider>();
            this.channelAddress = "Rantlers";
            this.rosettaServer = MockRepository.GenerateMock<IRosettaServerCommunication>();
            // The mocks match on this Type and on the channel address above, so GetServerProxy
            // must pass both through unchanged.
            this.serverType = typeof(string);

            this.sut = new ServerProxyProvider(this.registeredTypeRepository, this.typeRegistrar, this.proxyProvider);

        }

        #endregion
        
        #region constructor testing

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Registered_Remote_Type_Registrar_Throws_Exception()
        {
            // A null registered-type repository, the first constructor argument, must raise
            // ArgumentNullException; the next two tests check the other two arguments the same
            // way.
            this.sut = new ServerProxyProvider(null, this.typeRegistrar, this.proxyProvider);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Type_Registrar_Throws_Exception()
        {
            this.sut = new ServerProxyProvider(this.registeredTypeRepository, null, this.proxyProvider);
        }
        
        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Proxy_Provider_Throws_Exception()
        {
            this.sut = new ServerProxyProvider(this.registeredTypeRepository, this.typeRegistrar, null);
        }

        #endregion

        #region registration tests

        [Test]
        public void Test_Get_Server_Proxy_With_Already_Registered_Type()
        {
            // When the repository reports the type as registered, the registrar must not be
            // touched and the proxy comes straight from the proxy provider.
            this.registeredTypeRepository.Expect(r => r.IsAlreadyRegistered(this.serverType)).Return(true);
            this.proxyProvider.Expect(p => p.GetProxy(this.serverType, this.channelAddress)).Return(this.rosettaServer);

            var result = this.sut.GetServerProxy(this.serverType, this.channelAddress);

            Assert.AreEqual(result, this.rosettaServer);
            this.typeRegistrar.AssertWasNotCalled(t => t.RegisterType(Arg<System.Type>.Is.Anything, Arg<string>.Is.Anything));
        }

        [Test]
        public void Test_Get_Server_Proxy_With_Previously_Unregistered_Type()
        {
            // A false answer makes GetServerProxy register the type under the same channel address
            // before it returns the proxy.
            this.registeredTypeRepository.Expect(r => r.IsAlreadyRegistered(this.serverType)).Return(false);
            this.proxyProvider.Expect(p => p.GetProxy(this.serverType, this.channelAddress)).Return(this.rosettaServer);

            var result = this.sut.GetServerProxy(this.serverType, this.channelAddress);

            Assert.AreEqual(result, this.rosettaServer);
            this.typeRegistrar.AssertWasCalled(t => t.RegisterType(this.serverType, this.channelAddress));
        }
        #endregion
    }
}

// Stand-in for Rhino Mocks 3.6 (Rhino.Mocks.MockRepository): makes mocks and stubs of interfaces and
// classes with Castle DynamicProxy. A mock answers the calls set up on it (Expect/Stub) and gives the
// default value of the return type to any other call; a stub also keeps the values set on its properties.
using System;
using Castle.DynamicProxy;

namespace Rhino.Mocks
{
    public class MockRepository
    {
        private static readonly ProxyGenerator generator = new ProxyGenerator();

        public static T GenerateMock<T>(params object[] argumentsForConstructor) where T : class
        {
            return Create<T>(false, argumentsForConstructor);
        }

        public static T GenerateStub<T>(params object[] argumentsForConstructor) where T : class
        {
            return Create<T>(true, argumentsForConstructor);
        }

        private static T Create<T>(bool isStub, object[] argumentsForConstructor) where T : class
        {
            Type type = typeof(T);
            MockState state = new MockState(isStub);
            MockInterceptor interceptor = new MockInterceptor(state);
            object proxy;
            if (type.IsInterface)
            {
                proxy = generator.CreateInterfaceProxyWithoutTarget(type, new[] { typeof(IMockedObject) }, interceptor);
            }
            else
            {
                ProxyGenerationOptions options = new ProxyGenerationOptions();
                proxy = generator.CreateClassProxy(type, new[] { typeof(IMockedObject) }, options,
                    argumentsForConstructor ?? new object[0], interceptor);
            }
            return (T)proxy;
        }

        internal static MockState GetState(object mock)
        {
            IMockedObject mocked = mock as IMockedObject;
            if (mocked == null)
            {
                throw new InvalidOperationException("The object '" + mock + "' is not a mocked object.");
            }
            return mocked.MockState;
        }
    }

    /// <summary>Lets the extension methods reach the state behind a proxy.</summary>
    public interface IMockedObject
    {
        MockState MockState { get; }
    }
}

using System;
using System.Linq;
using System.Reflection;
using System.ServiceModel;
using StructureMap;
using StructureMap.Pipeline;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>
    /// Registers an iFX service class with a registry: the class itself (one instance for every call when the
    /// behaviour says Singleton), and each service contract it implements as the client channel that the client
    /// factory makes for it, so that resolving a contract calls the service through its channel.
    /// </summary>
    public static class RegisterService
    {
        private static readonly MethodInfo s_RegisterContract =
            typeof(RegisterService).GetMethod("RegisterContract", BindingFlags.NonPublic | BindingFlags.Static);

        /// <summary>Registers the type with the in-process behaviour it carries.</summary>
        public static void Register(Registry registry, Type type, IClientFactory clientFactory)
        {
            InProcServiceBehaviorAttribute attribute = type.GetCustomAttributes(false).OfType<InProcServiceBehaviorAttribute>().FirstOrDefault()
                ?? new InProcServiceBehaviorAttribute();
            Register(registry, type, attribute, clientFactory);
        }

        public static void Register(Registry registry, Type type, InProcServiceBehaviorAttribute attribute, IClientFactory clientFactory)
        {
            if (registry == null)
                throw new ArgumentNullException("registry");
            if (type == null)
                throw new ArgumentNullException("type");
            if (attribute == null)
                throw new ArgumentNullException("attribute");
            if (clientFactory == null)
                throw new ArgumentNullException("clientFactory");

            if (attribute.Singleton)
                registry.For(type).LifecycleIs(new SingletonLifecycle()).Use(type);
            else
                registry.For(type).LifecycleIs(new UniquePerRequestLifecycle()).Use(type);

            foreach (Type contract in type.GetInterfaces().Where(i => i.GetCustomAttributes(typeof(ServiceContractAttribute), false).Length > 0))
                s_RegisterContract.MakeGenericMethod(contract).Invoke(null, new object[] { registry, type, clientFactory });
        }

        private static void RegisterContract<TContract>(Registry registry, Type serviceType, IClientFactory clientFactory) where TContract : class
        {
            registry.For<TContract>().LifecycleIs(new UniquePerRequestLifecycle())
                .Use("Client channel of " + serviceType.FullName, () => (TContract)clientFactory.CreateChannel(typeof(TContract), serviceType));
        }
    }
}

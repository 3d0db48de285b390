using System;
using System.Reflection;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    /// <summary>
    /// Builds an agent from the type names of its data translation layer (DTL) and business logic layer (BLL):
    /// the DTL reads from (or writes to) the agent's transport, the BLL works on what the DTL gives it. Both are
    /// looked up by full name in the assemblies loaded in this application domain.
    /// </summary>
    public static partial class AgentFactory
    {
        /// <summary>An import agent: the DTL is made on the transport, the BLL on the DTL.</summary>
        internal static IBusinessLogicLayer CreateAgent(string bll, string dtl, ITransportProvider transportProvider, AgentInfo agentInfo)
        {
            Type bllType = FindType(bll);
            Type dtlType = FindType(dtl);
            object translation = Activator.CreateInstance(dtlType, agentInfo, transportProvider);
            return (IBusinessLogicLayer)Activator.CreateInstance(bllType, agentInfo, translation);
        }

        /// <summary>An export agent: as an import agent, its BLL also given the notifier of its queue entries.</summary>
        internal static IBusinessLogicLayer CreateAgent(string bll, string dtl, IQueueEntryNotifier notifier, ITransportProvider transportProvider, AgentInfo agentInfo)
        {
            Type bllType = FindType(bll);
            Type dtlType = FindType(dtl);
            object translation = Activator.CreateInstance(dtlType, agentInfo, transportProvider);
            return (IBusinessLogicLayer)Activator.CreateInstance(bllType, agentInfo, translation, notifier);
        }

        private static Type FindType(string typeName)
        {
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type type = assembly.GetType(typeName, false);
                if (type != null)
                {
                    return type;
                }
            }
            throw new TypeLoadException(string.Format("The agent layer type '{0}' is not held by any assembly loaded here.", typeName));
        }
    }
}

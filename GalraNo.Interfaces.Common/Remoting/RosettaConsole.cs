using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.Common.Remoting.Service;

namespace GalraNo.Interfaces.Common.Remoting
{
    /// <summary>
    /// What the main Rosetta service publishes over remoting to its management console: the agents
    /// and their commands, log paths, configuration refresh and the console's keep-alive.
    /// </summary>
    public interface IRosettaServerCommunication : IServerCommunication
    {
        List<AgentSummary> GetAgentList();
        List<AgentSummary> RefreshConfig();
        void StartAgent(string agentName);
        void StopAgent(string agentName);
        void StartAllAgents();
        void StopAllAgents();
        void StartAllAgentsWithDSN(string dsnName);
        void StopAllAgentsWithDSN(string dsnName);
        void ResetMetricsForAgent(string agentName, string userName);
        string GetAgentLogPath(string agentName);
        string GetLogFilesPath();
        void ServiceStoppedByClient();
        void Ping();
    }
}

namespace GalraNo.Interfaces.Common.Remoting.UI
{
    /// <summary>Shows an agent's options to the user.</summary>
    public interface IAgentOptionsDisplay
    {
        void SetAgentName(string agentName);
        void SetAgentIsRunning(bool agentIsRunning);
        void Display();
        bool GetWhetherOptionsChanged();
    }

    /// <summary>Shows a service's configuration options; the agents listed may not be edited.</summary>
    public interface IServiceConfigurationDisplay
    {
        DialogResult DisplayServiceConfiguration(string[] agentExcludeList);
    }

    /// <summary>Tells the user of an error.</summary>
    public interface IErrorDisplay
    {
        void ShowError(string title, string description);
    }
}

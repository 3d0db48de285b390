using System;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// One agent: its header (name, state; start, stop and options buttons) over its metrics
    /// (with their reset button). The buttons act on the agent shown.
    /// </summary>
    public class AgentDetailView : UserControl
    {
        private readonly HeaderControl headerControl = new HeaderControl();
        private readonly AgentMetricsControl metricsControl = new AgentMetricsControl();
        private AgentWrapper agent;

        public AgentDetailView()
        {
            headerControl.Dock = DockStyle.Top;
            headerControl.Mode = RosettaEntity.Type.Agent;
            metricsControl.Dock = DockStyle.Fill;
            Controls.Add(metricsControl);
            Controls.Add(headerControl);
            MinimumSize = headerControl.MinimumSize;

            headerControl.StartClicked += (s, e) => { if (agent != null) agent.Start(); };
            headerControl.StopClicked += (s, e) => { if (agent != null) agent.Stop(); };
            headerControl.OptionsClicked += (s, e) => { if (agent != null) agent.OpenAgentOptions(); };
            metricsControl.ResetClicked += (s, e) => { if (agent != null) { agent.ResetAgentMetrices(); metricsControl.AgentMetrics = agent.Metrics; } };
        }

        /// <summary>The agent shown; setting it refreshes the header and metrics.</summary>
        public AgentWrapper DisplayAgent
        {
            get { return agent; }
            set
            {
                agent = value;
                if (agent == null)
                {
                    headerControl.NameText = string.Empty;
                    headerControl.Status = RosettaEntity.Status.Unknown;
                    metricsControl.SetToDefault();
                    return;
                }
                headerControl.NameText = agent.Name;
                headerControl.Status = agent.IsRunning ? RosettaEntity.Status.Running : RosettaEntity.Status.Stopped;
                metricsControl.AgentMetrics = agent.Metrics;
            }
        }
    }
}

using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// A DSN's message queue as its agents report it: per agent, the messages handled, held in the
    /// holding tank and failed, with the totals of the DSN in the last row.
    /// </summary>
    public class IntrfQueueControl : UserControl
    {
        private readonly DataGridView grid = new DataGridView();
        private List<AgentWrapper> agentWrapperList = new List<AgentWrapper>();

        public IntrfQueueControl()
        {
            grid.Dock = DockStyle.Fill;
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.RowHeadersVisible = false;
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            grid.Columns.Add("Agent", "Agent");
            grid.Columns.Add("Success", "Success");
            grid.Columns.Add("HoldingTank", "Holding Tank");
            grid.Columns.Add("Failed", "Failed");
            Controls.Add(grid);
        }

        public List<AgentWrapper> AgentWrapperList
        {
            get { return agentWrapperList; }
            set
            {
                agentWrapperList = value ?? new List<AgentWrapper>();
                grid.Rows.Clear();
                int success = 0, held = 0, failed = 0;
                foreach (AgentWrapper agent in agentWrapperList)
                {
                    if (agent == null || agent.Metrics == null) continue;
                    grid.Rows.Add(agent.Name, agent.Metrics.SuccessCount, agent.Metrics.HoldingTankCount, agent.Metrics.FailedCount);
                    success += agent.Metrics.SuccessCount;
                    held += agent.Metrics.HoldingTankCount;
                    failed += agent.Metrics.FailedCount;
                }
                grid.Rows.Add("Total", success, held, failed);
            }
        }

        internal DataGridView Grid { get { return grid; } }
    }
}

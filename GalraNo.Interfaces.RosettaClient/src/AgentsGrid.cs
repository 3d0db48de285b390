using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// The agents of a service or DSN as rows: name, DSN, state and the agent's message counts.
    /// Mode tells what the grid belongs to (a service lists each agent's DSN, a DSN does not).
    /// </summary>
    public class AgentsGrid : UserControl
    {
        private readonly DataGridView grid = new DataGridView();
        private List<AgentWrapper> agentList = new List<AgentWrapper>();

        public AgentsGrid()
        {
            grid.Dock = DockStyle.Fill;
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.RowHeadersVisible = false;
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            grid.Columns.Add("Agent", "Agent");
            grid.Columns.Add("DSN", "DSN");
            grid.Columns.Add("State", "State");
            grid.Columns.Add("Success", "Success");
            grid.Columns.Add("HoldingTank", "Holding Tank");
            grid.Columns.Add("Failed", "Failed");
            Controls.Add(grid);
        }

        public RosettaEntity.Type Mode
        {
            get { return mode; }
            set { mode = value; grid.Columns["DSN"].Visible = value != RosettaEntity.Type.DSN; }
        }
        private RosettaEntity.Type mode;

        /// <summary>The agents shown; setting it fills the rows again.</summary>
        public List<AgentWrapper> AgentList
        {
            get { return agentList; }
            set
            {
                agentList = value ?? new List<AgentWrapper>();
                grid.Rows.Clear();
                foreach (AgentWrapper agent in agentList)
                {
                    if (agent == null) continue;
                    string state = !agent.IsValidClass ? "Invalid" : agent.IsRunning ? "Running" : "Stopped";
                    var metrics = agent.Metrics;
                    grid.Rows.Add(agent.Name, agent.Dsn == null ? "" : agent.Dsn.DSN, state,
                        metrics == null ? 0 : metrics.SuccessCount, metrics == null ? 0 : metrics.HoldingTankCount, metrics == null ? 0 : metrics.FailedCount);
                }
            }
        }

        internal DataGridView Grid { get { return grid; } }
    }
}

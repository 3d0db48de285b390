using System.Collections.Generic;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// What the agents tree keeps across a rebuild, by node FullPath: the checked and expanded
    /// nodes, the selected, active and top node, and the stopped service node.
    /// </summary>
    public class AgentTreeControlState
    {
        public List<string> CheckedNodePaths { get; } = new List<string>();
        public List<string> ExpandedNodePaths { get; } = new List<string>();
        public string SelectedNodePath { get; set; }
        public string ActiveNodePath { get; set; }
        public string TopNodePath { get; set; }
        public string StoppedServiceNodePath { get; set; }
    }
}

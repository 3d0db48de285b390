/*
 * Hosts a tree of up to four top-level back-end entries, each built from the wrapper object
 * assigned to the matching property: a Rosetta service with its DSN and agent children, an HIE
 * gateway, an FTP service (with its agents while it runs) and an immunization service. Every
 * property set calls RefreshUI, which snapshots check, expansion, selection and scroll state by
 * node path, clears and rebuilds the tree, then reapplies that snapshot. Each node's appearance
 * image doubles as its type tag. GetAgentEntityType reads that tag back to pick the right-click
 * menu layout, the selection event arguments and the targets of the start, stop and statistics
 * actions. Menu items are addressed by fixed positions, and the tree and each wrapper are guarded
 * by static lock objects shared by all instances.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTree;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.RosettaClient.FTP;
using GalraNo.Interfaces.RosettaClient.HIEGateway;
using GalraNo.Interfaces.RosettaClient.ImmunizationService;
using GalraNo.Interfaces.RosettaClient.Service;
using GalraNo.Interfaces.RosettaClient.Tree;

namespace GalraNo.Interfaces.RosettaClient
{
    public partial class RosettaAgentsTreeControl : UserControl
    {
        #region context menu item positions

        /// <summary>
        /// Positions of the items in contextMenuStrip1, in the order InitializeComponent adds them
        /// with AddRange. Every SetContextMenuFor method indexes Items by these values. Reordering,
        /// inserting or removing a menu item in the designer without updating them makes the menus
        /// show and enable the wrong entries.
        /// </summary>
        private const int StartAllAgentsItem = 0;
        private const int StopAllAgentsItem = 1;
        private const int ViewLogFolderItem = 2;
        private const int StartAgentItem = 3;
        private const int StopAgentItem = 4;
        private const int FirstSeparatorItem = 5;
        private const int StartServiceItem = 6;
        private const int StopServiceItem = 7;
        private const int RestartServiceItem = 8;
        private const int SecondSeparatorItem = 9;
        private const int ConfigOptionsItem = 10;
        private const int AgentOptionsItem = 11;
        private const int NewHIEGatewayItem = 12;
        private const int NewFTPServiceItem = 13;
        private const int RemFTPServiceItem = 14;
        private const int ThirdSeparatorItem = 15;
        private const int RestartIISItem = 16;
        /// <summary>
        /// Position 17 holds the add immunization service item. The two statistics items
        /// therefore sit at 18 and 19.
        /// </summary>
        private const int NewImmunizationServiceItem = 17;
        private const int ResetAgentStatisticsItem = 18;
        private const int ResetAllAgentStatisticsItem = 19;

        #endregion

        /// <summary>
        /// Only builds the designer controls. The tree stays empty until a wrapper property is
        /// assigned or RefreshUI is called.
        /// </summary>
        public RosettaAgentsTreeControl()
        {
            this.InitializeComponent();
        }

        #region properties

        /// <summary>
        /// Hidden from designer serialization and the property grid because the wrapper is a
        /// runtime object. The setter swaps the reference under rosettaServiceLock and releases it
        /// before RefreshUI, which reacquires that lock inside treeLock while rebuilding. Assigning
        /// null removes the service node on that rebuild.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public RosettaServiceWrapper RosettaServiceWrapper
        {
            get { return rosettaService; }
            set
            {
                lock (rosettaServiceLock)
                {
                    rosettaService = value;
                }
                RefreshUI();
            }
        }

        /// <summary>
        /// Uses the same pattern as RosettaServiceWrapper: the value is set under hieGatewayLock,
        /// then RefreshUI rebuilds the whole tree. While this is null, the empty-area context menu
        /// offers Add HIE Gateway.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public HIEGatewayWrapper HIEGatewayWrapper
        {
            get { return hieGateway; }
            set
            {
                lock (hieGatewayLock)
                {
                    hieGateway = value;
                }
                RefreshUI();
            }
        }

        /// <summary>
        /// Set under immunizationServiceLock and followed by a full rebuild. While this is null,
        /// the empty-area context menu offers Add Immunization Service.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public ImmunizationServiceWrapper ImmunizationServiceWrapper
        {
            get { return immunizationServiceWrapper; }
            set
            {
                lock (immunizationServiceLock)
                {
                    immunizationServiceWrapper = value;
                }
                RefreshUI();
            }
        }

        /// <summary>
        /// SetContextMenuForNonSelection also reads this getter to choose between the Add FTP
        /// Service and Remove FTP Service items.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public FtpServiceWrapper FtpWrapper
        {
            get { return ftpService; }
            set
            {
                lock (ftpServiceLock)
                {
                    ftpService = value;
                }
                RefreshUI();
            }
        }

        /// <summary>
        /// When true, a right click on empty tree space shows only the disabled Start/Stop All pair
        /// and none of the add or remove entries.
        /// </summary>
        internal bool GalraNoShareMode { get; set; }

        #endregion

        #region public methods

        /// <summary>
        /// The order matters. State must be captured from the old nodes before BuildTreeView clears
        /// them, then restored by matching FullPath strings. A node whose path is the same after
        /// the rebuild keeps its checked, expanded, selected, active and top-of-view status.
        /// RefreshButtons runs last so the Start/Stop Selected buttons reflect the restored checks.
        /// </summary>
        public void RefreshUI()
        {
            AgentTreeControlState state = GetCurrentState();
            BuildTreeView();
            SetCurrentState(state);
            RefreshButtons();
        }

        #endregion

        #region tree serialization

        /// <summary>
        /// Under treeLock, records the top, selected and active node paths (String.Empty when there
        /// is none). It then walks every node depth-first to collect checked and expanded paths and
        /// the path of a stopped Rosetta service.
        /// </summary>
        private AgentTreeControlState GetCurrentState()
        {
            AgentTreeControlState state = new AgentTreeControlState();
            lock (treeLock)
            {
                state.TopNodePath = GetTopNodePath();
                state.SelectedNodePath = GetSelectedNodePath();
                state.ActiveNodePath = GetActiveNodePath();
                foreach (UltraTreeNode node in agentsTree.Nodes)
                {
                    GetCurrentStateRecursive(state, node);
                }
            }
            return state;
        }

        /// <summary>
        /// Restores expansion first, then the selection, the active node and the checks, and the
        /// scroll position last, so TopNode is set after the branches it may sit in are expanded
        /// again. Each helper only changes nodes whose FullPath appears in the snapshot. Nodes that
        /// did not exist at snapshot time keep the default unchecked, collapsed state from the
        /// rebuild.
        /// </summary>
        private void SetCurrentState(AgentTreeControlState state)
        {
            lock (treeLock)
            {
                SetExpandedNodes(state);
                SetSelectedNode(state);
                SetActiveNode(state);
                SetCheckedNodes(state);
                SetTopNode(state);
            }
        }

        /// <summary>
        /// Only one StoppedServiceNodePath is kept. If several nodes carried the stopped-service
        /// image, the last one visited in depth-first order would win.
        /// </summary>
        private void GetCurrentStateRecursive(AgentTreeControlState state, UltraTreeNode node)
        {
            if (node.CheckedState == CheckState.Checked)
            {
                state.CheckedNodePaths.Add(node.FullPath);
            }
            if (node.Expanded)
            {
                state.ExpandedNodePaths.Add(node.FullPath);
            }
            if (IsStoppedRosettaService(node))
            {
                state.StoppedServiceNodePath = node.FullPath;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                GetCurrentStateRecursive(state, subNode);
            }
        }

        /// <summary>
        /// Visits every root so that expanded nodes at any depth can be reopened.
        /// </summary>
        private void SetExpandedNodes(AgentTreeControlState state)
        {
            foreach (UltraTreeNode node in agentsTree.Nodes)
            {
                SetExpandedNodesRecursive(state, node);
            }
        }

        private void SetExpandedNodesRecursive(AgentTreeControlState state, UltraTreeNode node)
        {
            if (state.ExpandedNodePaths.Contains(node.FullPath))
            {
                node.Expanded = true;
            }
            // A Rosetta service node that was stopped at snapshot time and is running after the
            // rebuild is fully expanded, so its DSN and agent children appear at once. Example:
            // service S is stopped, the user starts it, and RefreshUI runs. The saved stopped path
            // matches S and IsRunningRosettaService is true, so ExpandAll opens every level below
            // S.
            if ((state.StoppedServiceNodePath == node.FullPath) && IsRunningRosettaService(node))
            {
                node.ExpandAll();
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                SetExpandedNodesRecursive(state, subNode);
            }
        }

        private void SetSelectedNode(AgentTreeControlState state)
        {
            // isDone is shared by reference across all roots and recursion levels. Once the saved
            // node is found, every later root and sibling is skipped.
            bool isDone = false;
            foreach (UltraTreeNode node in agentsTree.Nodes)
            {
                SetSelectedNodeRecursive(state, node, ref isDone);
            }
        }

        /// <summary>
        /// Only the first of the previously selected nodes was saved, so at most one node is
        /// reselected even though the tree allows extended selection.
        /// </summary>
        private void SetSelectedNodeRecursive(AgentTreeControlState state, UltraTreeNode node, ref bool isDone)
        {
            if (isDone)
            {
                return;
            }
            if (node.FullPath == state.SelectedNodePath)
            {
                node.Selected = true;
                isDone = true;
                return;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                SetSelectedNodeRecursive(state, subNode, ref isDone);
                if (isDone)
                {
                    return;
                }
            }
        }

        private void SetTopNode(AgentTreeControlState state)
        {
            // Same single-match search as SetSelectedNode. It scrolls the tree so the saved top
            // node is first in view again.
            bool isDone = false;
            foreach (UltraTreeNode node in agentsTree.Nodes)
            {
                SetTopNodeRecursive(state, node, ref isDone);
            }
        }

        /// <summary>
        /// Assigning agentsTree.TopNode scrolls the view. Matching stops after the first node with
        /// the saved path.
        /// </summary>
        private void SetTopNodeRecursive(AgentTreeControlState state, UltraTreeNode node, ref bool isDone)
        {
            if (isDone)
            {
                return;
            }
            if (node.FullPath == state.TopNodePath)
            {
                agentsTree.TopNode = node;
                isDone = true;
                return;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                SetTopNodeRecursive(state, subNode, ref isDone);
                if (isDone)
                {
                    return;
                }
            }
        }

        private void SetActiveNode(AgentTreeControlState state)
        {
            // Restores which node has focus, separately from the selection, since the two can
            // differ.
            bool isDone = false;
            foreach (UltraTreeNode node in agentsTree.Nodes)
            {
                SetActiveNodeRecursive(state, node, ref isDone);
            }
        }

        /// <summary>
        /// Stops at the first node whose path equals the saved active path. If none matches, the
        /// tree keeps whatever active node the rebuild left.
        /// </summary>
        private void SetActiveNodeRecursive(AgentTreeControlState state, UltraTreeNode node, ref bool isDone)
        {
            if (isDone)
            {
                return;
            }
            if (node.FullPath == state.ActiveNodePath)
            {
                agentsTree.ActiveNode = node;
                isDone = true;
                return;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                SetActiveNodeRecursive(state, subNode, ref isDone);
                if (isDone)
                {
                    return;
                }
            }
        }

        /// <summary>
        /// Unlike the single-node restores, this visits every node, since any number of nodes can
        /// be checked.
        /// </summary>
        private void SetCheckedNodes(AgentTreeControlState state)
        {
            foreach (UltraTreeNode node in agentsTree.Nodes)
            {
                SetCheckedNodesRecursive(state, node);
            }
        }

        /// <summary>
        /// If the tree raises AfterCheck for these assignments, agentsTree_AfterCheck also cascades
        /// each restored check down to the node's children.
        /// </summary>
        private void SetCheckedNodesRecursive(AgentTreeControlState state, UltraTreeNode node)
        {
            if (state.CheckedNodePaths.Contains(node.FullPath))
            {
                node.CheckedState = CheckState.Checked;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                SetCheckedNodesRecursive(state, subNode);
            }
        }

        /// <summary>
        /// Returns String.Empty when the tree has no top node, such as when it has no nodes at all.
        /// </summary>
        private string GetTopNodePath()
        {
            if (agentsTree.TopNode != null)
            {
                return agentsTree.TopNode.FullPath;
            }
            return String.Empty;
        }

        /// <summary>
        /// Both buttons are enabled when any node at any level is checked, including service and
        /// DSN nodes, and both are disabled when none is.
        /// </summary>
        private void RefreshButtons()
        {
            List<string> checkedNodePaths = GetCheckedTreeNodes();
            startSelectedButton.Enabled = (checkedNodePaths.Count != 0);
            stopSelectedButton.Enabled = (checkedNodePaths.Count != 0);
        }

        #endregion

        #region event handling

        /// <summary>
        /// Raised from agentsTree_AfterSelect with a RosettaTreeEventArgs naming the selected
        /// service, DSN or agent. Subscribers must cast the args to read those names.
        /// </summary>
        public event EventHandler NewSelectionMade;

        /// <summary>
        /// The null test skips the call when nobody is subscribed, so the trace line appears only
        /// when a handler actually runs.
        /// </summary>
        protected virtual void OnNewSelectionMade(RosettaTreeEventArgs e)
        {
            if (NewSelectionMade != null)
            {
                Logger.Trace("RosettaAgentsTreeControl OnNewSelectionMade event fired");
                NewSelectionMade(this, e);
            }
        }

        /// <summary>
        /// Raised by the Add HIE Gateway menu item with null event args. The control only announces
        /// the request; the gateway node appears once HIEGatewayWrapper is assigned.
        /// </summary>
        public event EventHandler NewHIEGatewayConfig;

        protected virtual void OnNewHIEGatewayConfigSelected()
        {
            if (NewHIEGatewayConfig != null)
            {
                Logger.Trace("RosettaAgentsTreeControl NewHIEGatewayConfig event fired");
                NewHIEGatewayConfig(this, null);
            }
        }

        /// <summary>
        /// Raised by the Add Immunization Service menu item with null args. The node appears once
        /// ImmunizationServiceWrapper is assigned.
        /// </summary>
        public event EventHandler NewImmunizationServiceConfig;

        protected virtual void OnNewImmunizationConfigSelected()
        {
            if (NewImmunizationServiceConfig != null)
            {
                Logger.Trace("RosettaAgentsTreeControl OnNewImmunizationConfigSelcted event fired");
                NewImmunizationServiceConfig(this, null);
            }
        }

        /// <summary>
        /// Raised by the Add FTP Service menu item, which appears only while FtpWrapper is null.
        /// </summary>
        public event EventHandler NewFTPConfig;

        protected virtual void OnNewFTPConfigSelected()
        {
            if (NewFTPConfig != null)
            {
                Logger.Trace("RosettaAgentsTreeControl FTPConfig event fired");
                NewFTPConfig(this, null);
            }
        }

        /// <summary>
        /// Raised by the Remove FTP Service menu item, which appears only while FtpWrapper is set.
        /// This control does not clear FtpWrapper itself.
        /// </summary>
        public event EventHandler RemoveFTPService;

        protected virtual void OnRemoveFTPServiceSelected()
        {
            if (RemoveFTPService != null)
            {
                Logger.Trace("RosettaAgentsTreeControl RemoveFTPService event fired");
                RemoveFTPService(this, null);
            }
        }

        #endregion

        #region Tree Data Methods

        /// <summary>
        /// Build the treeview with the information gathered by the ServiceWrapper
        /// </summary>
        private void BuildTreeView()
        {
            // The top-level order is fixed: Rosetta service, HIE gateway, FTP service,
            // immunization service, each added only when its wrapper is non-null. treeLock is held
            // while each Add method takes its own wrapper lock, the same treeLock-then-wrapper
            // order the button handlers use.
            lock (treeLock)
            {
                // BeginUpdate and EndUpdate hold off repainting while every node is cleared and
                // recreated.
                agentsTree.BeginUpdate();
                agentsTree.Nodes.Clear();
                AddRosettaServiceToTree();
                AddHIEGatewayServiceToTree();
                AddFTPServiceToTree();
                AddImmunizationServiceToTree();
                agentsTree.EndUpdate();
            }
        }

        /// <summary>
        /// Adds the hiegateway.
        /// </summary>
        private void AddHIEGatewayServiceToTree()
        {
            // The gateway node has Standard style, so it has no checkbox and never takes part in
            // Start/Stop Selected. It gets no children.
            lock (hieGatewayLock)
            {
                if (hieGateway != null)
                {
                    UltraTreeNode serviceNode = agentsTree.Nodes.Add();
                    serviceNode.Text = hieGateway.Name;
                    serviceNode.Override.NodeStyle = NodeStyle.Standard;
                    serviceNode.Override.NodeAppearance.Image = TreeImageIndex.HIEGateway;
                }
            }
        }

        /// <summary>
        /// Adds the immunization service.
        /// </summary>
        private void AddImmunizationServiceToTree()
        {
            // Like the gateway, the immunization node is a childless node without a checkbox,
            // identified only by its image.
            lock (immunizationServiceLock)
            {
                if (immunizationServiceWrapper != null)
                {
                    UltraTreeNode serviceNode = agentsTree.Nodes.Add();
                    serviceNode.Text = immunizationServiceWrapper.Name;
                    serviceNode.Override.NodeStyle = NodeStyle.Standard;
                    serviceNode.Override.NodeAppearance.Image = TreeImageIndex.ImmunizationService;
                }
            }
        }

        /// <summary>
        /// Adds the rosetta service.
        /// </summary>
        private void AddRosettaServiceToTree()
        {
            // The service node gets a checkbox and an image chosen from IsRunning.
            // GetAgentEntityType and EntityIsRunning later read that image back, so the state they
            // report is only as fresh as the last rebuild.
            lock (rosettaServiceLock)
            {
                Logger.Trace("RosettaAgentsTreeControl.AddServiceToTree called");
                if (rosettaService != null)
                {
                    UltraTreeNode serviceNode = agentsTree.Nodes.Add();
                    serviceNode.Text = rosettaService.Name;
                    serviceNode.Override.NodeStyle = NodeStyle.CheckBox;
                    if (rosettaService.IsRunning)
                    {
                        serviceNode.Override.NodeAppearance.Image = TreeImageIndex.ServiceRunningIndex;
                        serviceNode.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True;
                    }
                    else
                    {
                        serviceNode.Override.NodeAppearance.Image = TreeImageIndex.ServiceStoppedIndex;
                        serviceNode.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.False;
                    }
                    // DSN and agent children are added whether the service is running or stopped.
                    AddDSNNodesToServiceNode(rosettaService, serviceNode);
                }
                Logger.Trace("RosettaAgentsTreeControl.AddServiceToTree exited");
            }
        }

        /// <summary>
        /// Adds the FTP service.
        /// </summary>
        private void AddFTPServiceToTree()
        {
            lock (ftpServiceLock)
            {
                Logger.Trace("RosettaAgentsTreeControl.AddFTPServiceToTree called");
                if (ftpService != null)
                {
                    UltraTreeNode serviceNode = agentsTree.Nodes.Add();
                    serviceNode.Text = ftpService.Name;
                    serviceNode.Override.NodeStyle = NodeStyle.CheckBox;
                    // This running image is only a default; both branches below overwrite it.
                    serviceNode.Override.NodeAppearance.Image = TreeImageIndex.FtpServiceRunningIndex;

                    if (ftpService.IsRunning)
                    {
                        serviceNode.Override.NodeAppearance.Image = 
                            TreeImageIndex.FtpServiceRunningIndex;
                        serviceNode.Override.NodeAppearance.FontData.Italic = 
                            DefaultableBoolean.True;
                        // Agent children are listed only while the FTP service runs. A stopped FTP
                        // service node has no children.
                        AddFTPNodesToServiceNode(ftpService, serviceNode);
                    }
                    else
                    {
                        serviceNode.Override.NodeAppearance.Image = 
                            TreeImageIndex.FtpServiceStoppedIndex;
                        serviceNode.Override.NodeAppearance.FontData.Italic = 
                            DefaultableBoolean.False;
                    }
                }
                Logger.Trace("RosettaAgentsTreeControl.AddServiceToTree exited");
            }
        }

        /// <summary>
        /// Adds the FTP nodes to service.
        /// </summary>
        /// <param name="service">The service.</param>
        /// <param name="serviceNode">The service node.</param>
        private void AddFTPNodesToServiceNode(FtpServiceWrapper service, UltraTreeNode serviceNode)
        {
            Logger.Trace("RosettaAgentsTreeControl.AddFTPNodesToServiceNode called");
            // Every FTP agent gets the running FTP-agent image whatever its own state, and
            // Standard style, so it has no checkbox. That image makes it an FtpAgent in
            // GetAgentEntityType.
            foreach (string ftpName in service.Keys)
            {
                FTPAgentWrapper agent = service[ftpName];
                UltraTreeNode agentNode = serviceNode.Nodes.Add();
                agentNode.Override.NodeStyle = NodeStyle.Standard;
                agentNode.Text = agent.Name;
                agentNode.Override.NodeAppearance.Image = TreeImageIndex.RunningFtpAgentIndex;
            }
            Logger.Trace("RosettaAgentsTreeControl.AddFTPNodesToServiceNode exited");
        }

        /// <summary>
        /// Adds the DSN nodes to service.
        /// </summary>
        /// <param name="service">The service.</param>
        /// <param name="serviceNode">The service node.</param>
        private void AddDSNNodesToServiceNode(RosettaServiceWrapper service, UltraTreeNode serviceNode)
        {
            // Groups agents under one node per distinct DSN name. addedNodes records the DSN names
            // that already have a node. The first agent with a DSN creates the node; later ones
            // find it among the service node's children by text. Example: agents A (DSN X), B (DSN
            // Y), C (DSN X) in that key order give X holding A and C, then Y holding B.
            Logger.Trace("RosettaAgentsTreeControl.AddDSNNodesToServiceNode called");
            List<string> addedNodes = new List<string>();
            foreach (string agentName in service.Keys)
            {
                AgentWrapper agent = service[agentName];
                if (!(addedNodes.Contains(agent.Dsn.DSN)))
                {
                    addedNodes.Add(agent.Dsn.DSN);
                    UltraTreeNode dsnNode = serviceNode.Nodes.Add();
                    dsnNode.Text = agent.Dsn.DSN;
                    dsnNode.Override.NodeAppearance.Image = TreeImageIndex.DsnIndex;
                    // DSN nodes get checkboxes, so checking one cascades to its agents through
                    // agentsTree_AfterCheck.
                    dsnNode.Override.NodeStyle = NodeStyle.CheckBox;
                    AddAgentNode(agent, dsnNode);
                }
                else
                {
                    // Matches by node text. Each DSN name gets exactly one node, so exactly one
                    // child matches.
                    foreach (UltraTreeNode dsnNode in serviceNode.Nodes)
                    {
                        if (dsnNode.Text == agent.Dsn.DSN)
                        {
                            AddAgentNode(agent, dsnNode);
                        }
                    }
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.AddDSNNodesToServiceNode exited");
        }

        /// <summary>
        /// Adds the agent node.
        /// </summary>
        /// <param name="agentWrapper">The agent wrapper.</param>
        /// <param name="dsnNode">The DSN node.</param>
        private void AddAgentNode(AgentWrapper agentWrapper, UltraTreeNode dsnNode)
        {
            // IsValidClass chooses between a running or stopped image in italics and the
            // invalid-agent image in normal font. Invalid agents still map to the Agent type, but
            // IsValidAgent returns false for them, which leaves their start and stop menu items
            // disabled.
            Logger.Trace("RosettaAgentsTreeControl.AddAgentNode called");
            UltraTreeNode agentNode = dsnNode.Nodes.Add();
            agentNode.Text = agentWrapper.Name;
            if (agentWrapper.IsValidClass)
            {
                agentNode.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.True;
                if (agentWrapper.IsRunning)
                    agentNode.Override.NodeAppearance.Image = TreeImageIndex.RunningAgentIndex;
                else
                    agentNode.Override.NodeAppearance.Image = TreeImageIndex.StoppedAgentIndex;
            }
            else
            {
                agentNode.Override.NodeAppearance.Image = TreeImageIndex.InvalidAgentIndex;
                agentNode.Override.NodeAppearance.FontData.Italic = DefaultableBoolean.False;
            }
            agentNode.Override.NodeStyle = NodeStyle.CheckBox;
            Logger.Trace("RosettaAgentsTreeControl.AddAgentNode called");
        }

        /// <summary>
        /// Converts from the slave imageIndex to an enumerated type
        /// </summary>
        /// <param name="node">The node.</param>
        /// <returns></returns>
        private AgentsTreeEntityType GetAgentEntityType(UltraTreeNode node)
        {
            if (node == null)
            {
                return AgentsTreeEntityType.Unknown;
            }
            // The node's appearance image holds the TreeImageIndex value stored when the node was
            // built, so this cast recovers what kind of node it is. Running and stopped variants
            // collapse to one entity type. A null node or any image not listed gives Unknown,
            // which the menu handlers treat as having nothing to act on.
            switch ((TreeImageIndex)node.Override.NodeAppearance.Image)
            {
                case TreeImageIndex.ServiceRunningIndex:
                    return AgentsTreeEntityType.Service;
                case TreeImageIndex.ServiceStoppedIndex:
                    return AgentsTreeEntityType.Service;
                case TreeImageIndex.HIEGateway:
                    return AgentsTreeEntityType.HIEGateway;
                case TreeImageIndex.FtpServiceRunningIndex:
                    return AgentsTreeEntityType.FtpService;
                case TreeImageIndex.FtpServiceStoppedIndex:
                    return AgentsTreeEntityType.FtpService;
                case TreeImageIndex.ImmunizationService:
                    return AgentsTreeEntityType.ImmunizationService;
                case TreeImageIndex.DsnIndex:
                    return AgentsTreeEntityType.DSN;
                case TreeImageIndex.InvalidAgentIndex:
                    return AgentsTreeEntityType.Agent;
                case TreeImageIndex.Default:
                    return AgentsTreeEntityType.Unknown;
                case TreeImageIndex.RunningAgentIndex:
                    return AgentsTreeEntityType.Agent;
                case TreeImageIndex.StoppedAgentIndex:
                    return AgentsTreeEntityType.Agent;
                case TreeImageIndex.RunningFtpAgentIndex:
                    return AgentsTreeEntityType.FtpAgent;
                case TreeImageIndex.StoppedFtpAgentIndex:
                    return AgentsTreeEntityType.FtpAgent;
                default:
                    return AgentsTreeEntityType.Unknown;
            }
        }

        /// <summary>
        /// Running means the node has the running Rosetta service, running agent or running FTP
        /// service image. Every other node, including FTP agent nodes, reports false. This reflects
        /// the state at the last rebuild, not a live query.
        /// </summary>
        private bool EntityIsRunning(UltraTreeNode node)
        {
            if (node == null)
            {
                return false;
            }
            if (((TreeImageIndex)node.Override.NodeAppearance.Image == 
                TreeImageIndex.ServiceRunningIndex) || ((TreeImageIndex)node.Override.NodeAppearance
                .Image == TreeImageIndex.RunningAgentIndex) || ((TreeImageIndex)node.Override
                .NodeAppearance.Image == TreeImageIndex.FtpServiceRunningIndex))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true only for valid agents, running or stopped. Nodes with the invalid-agent
        /// image and all non-agent nodes return false.
        /// </summary>
        private bool IsValidAgent(UltraTreeNode node)
        {
            if (node == null)
            {
                return false;
            }
            if (((TreeImageIndex)node.Override.NodeAppearance.Image == TreeImageIndex.RunningAgentIndex) || ((TreeImageIndex)node.Override.NodeAppearance.Image == TreeImageIndex.StoppedAgentIndex))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Used with IsStoppedRosettaService by the state snapshot to detect a service that went
        /// from stopped to running across a rebuild.
        /// </summary>
        private bool IsRunningRosettaService(UltraTreeNode node)
        {
            if (node == null)
            {
                return false;
            }
            return ((TreeImageIndex)node.Override.NodeAppearance.Image == TreeImageIndex.ServiceRunningIndex);
        }

        /// <summary>
        /// GetCurrentStateRecursive uses this to remember a stopped service's path before the
        /// rebuild.
        /// </summary>
        private bool IsStoppedRosettaService(UltraTreeNode node)
        {
            if (node == null)
            {
                return false;
            }
            return ((TreeImageIndex)node.Override.NodeAppearance.Image == TreeImageIndex.ServiceStoppedIndex);
        }

        #endregion

        #region Context Menu Event Handling

        #region context menu selection handling

        /// <summary>
        /// Every menu layout starts here by hiding and disabling all items, separators included.
        /// Each SetContextMenuFor method then lists only what it shows, and any item it does not
        /// re-enable stays unclickable.
        /// </summary>
        private void DisableAllContextMenuOptions()
        {
            foreach (ToolStripItem item in ContextMenuStrip.Items)
            {
                item.Enabled = false;
                item.Visible = false;
            }
        }

        /// <summary>
        /// Layout for a right click on empty tree space. Start/Stop All are shown but disabled
        /// because no service or DSN is targeted. The add and remove entries appear according to
        /// which wrappers are still unset.
        /// </summary>
        private void SetContextMenuForNonSelection()
        {
            DisableAllContextMenuOptions();
            ContextMenuStrip.Items[StartAllAgentsItem].Visible = true;
            ContextMenuStrip.Items[StartAllAgentsItem].Enabled = false;
            ContextMenuStrip.Items[StopAllAgentsItem].Visible = true;
            ContextMenuStrip.Items[StopAllAgentsItem].Enabled = false;
            
            lock (hieGatewayLock)
            {
                // if the hieGatewayWrapper has not been set yet, we need to present a context menu item to Add it
                if (hieGateway == null)
                {
                    // The first separator is shown only in this branch, above the Add HIE Gateway
                    // item.
                    ContextMenuStrip.Items[FirstSeparatorItem].Visible = true;
                    ContextMenuStrip.Items[NewHIEGatewayItem].Visible = true;
                    ContextMenuStrip.Items[NewHIEGatewayItem].Enabled = true;
                }
            }

            lock (ftpServiceLock)
            {
                // if the ftpServiceWrapper has not been set yet, we need to present a context menu item to Add it
                if (FtpWrapper == null)
                {
                    ContextMenuStrip.Items[NewFTPServiceItem].Visible = true;
                    ContextMenuStrip.Items[NewFTPServiceItem].Enabled = true;
                }
                else
                {
                    ContextMenuStrip.Items[RemFTPServiceItem].Visible = true;
                    ContextMenuStrip.Items[RemFTPServiceItem].Enabled = true;
                }
            }

            lock (immunizationServiceLock)
            {
                // if the immunizationServiceWrapper has not been set yet, we need to present a context menu item to Add it
                if (immunizationServiceWrapper == null)
                {
                    ContextMenuStrip.Items[NewImmunizationServiceItem].Visible = true;
                    ContextMenuStrip.Items[NewImmunizationServiceItem].Enabled = true;
                }
            }
        }

        /// <summary>
        /// Sets the context menu for galrano share non selection.
        /// </summary>
        private void SetContextMenuForGalraNoShareNonSelection()
        {
            // Share-mode version of the empty-space menu: it shows the same disabled Start/Stop
            // All pair and none of the add or remove entries.
            DisableAllContextMenuOptions();
            ContextMenuStrip.Items[StartAllAgentsItem].Visible = true;
            ContextMenuStrip.Items[StartAllAgentsItem].Enabled = false;
            ContextMenuStrip.Items[StopAllAgentsItem].Visible = true;
            ContextMenuStrip.Items[StopAllAgentsItem].Enabled = false;
        }

        /// <summary>
        /// Start and Stop are mutually exclusive, chosen from the node's running image. Restart
        /// Service is not offered for FTP. Configuration Options is always enabled.
        /// </summary>
        private void SetContextMenuForFtpService(bool entityIsRunning)
        {
            DisableAllContextMenuOptions();

            // Can stop or start a FTP service
            // Can always display configuration options
            ContextMenuStrip.Items[StartServiceItem].Visible = true;
            ContextMenuStrip.Items[StopServiceItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Enabled = true;

            if (entityIsRunning)
            {
                ContextMenuStrip.Items[StartServiceItem].Enabled = false;
                ContextMenuStrip.Items[StopServiceItem].Enabled = true;
            }
            else
            {
                ContextMenuStrip.Items[StartServiceItem].Enabled = true;
                ContextMenuStrip.Items[StopServiceItem].Enabled = false;
            }
        }

        /// <summary>
        /// Both all-agents items stay enabled whatever the agents' states. startAll_Click and
        /// stopAll_Click take the DSN node's parent as its service.
        /// </summary>
        private void SetContextMenuForDSN()
        {
            DisableAllContextMenuOptions();

            // all agents menu items are the only exposed options for a DSN
            ContextMenuStrip.Items[StartAllAgentsItem].Visible = true;

            ContextMenuStrip.Items[StopAllAgentsItem].Visible = true;

            ContextMenuStrip.Items[StartAllAgentsItem].Enabled = true;

            ContextMenuStrip.Items[StopAllAgentsItem].Enabled = true;
        }

        /// <summary>
        /// For a running service, everything shown except Start Service is enabled, including the
        /// all-agents, log folder and reset-all-statistics items. A stopped service leaves Stop and
        /// Restart visible but disabled, and only Start Service and Configuration Options can be
        /// used.
        /// </summary>
        private void SetContextMenuForRosettaService(bool isRunning)
        {
            DisableAllContextMenuOptions();

            // Can stop or start a rosetta service
            // Can always display configuration options
            ContextMenuStrip.Items[StartServiceItem].Visible = true;
            ContextMenuStrip.Items[StopServiceItem].Visible = true;
            ContextMenuStrip.Items[RestartServiceItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Visible = true;
            ContextMenuStrip.Items[SecondSeparatorItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Enabled = true;

            if (isRunning)
            {
                ContextMenuStrip.Items[FirstSeparatorItem].Visible = true;
                ContextMenuStrip.Items[StartAllAgentsItem].Visible = true;
                ContextMenuStrip.Items[StopAllAgentsItem].Visible = true;
                ContextMenuStrip.Items[ViewLogFolderItem].Visible = true;
                ContextMenuStrip.Items[ResetAllAgentStatisticsItem].Visible = true;

                ContextMenuStrip.Items[StartAllAgentsItem].Enabled = true;
                ContextMenuStrip.Items[StopAllAgentsItem].Enabled = true;
                ContextMenuStrip.Items[ViewLogFolderItem].Enabled = true;
                ContextMenuStrip.Items[StopServiceItem].Enabled = true;
                ContextMenuStrip.Items[RestartServiceItem].Enabled = true;
                ContextMenuStrip.Items[ResetAllAgentStatisticsItem].Enabled = true;
            }
            else
            {
                ContextMenuStrip.Items[StartServiceItem].Enabled = true;
            }
        }

        /// <summary>
        /// Start Agent, Stop Agent and Reset Agent Statistics are visible but begin disabled. An
        /// invalid agent returns early, so only Agent Options can be used. A valid running agent
        /// can be stopped or have its statistics reset; a valid stopped agent can only be started.
        /// </summary>
        private void SetContextMenuForRosettaAgent(bool isRunning, bool isValid)
        {
            DisableAllContextMenuOptions();

            // Can stop or start a rosetta agent
            ContextMenuStrip.Items[StartAgentItem].Visible = true;
            ContextMenuStrip.Items[StopAgentItem].Visible = true;
            ContextMenuStrip.Items[SecondSeparatorItem].Visible = true;
            ContextMenuStrip.Items[AgentOptionsItem].Visible = true;
            ContextMenuStrip.Items[ResetAgentStatisticsItem].Visible = true;
            
            ContextMenuStrip.Items[AgentOptionsItem].Enabled = true;

            if (!isValid)
            {
                return;
            }

            if (isRunning)
            {
                ContextMenuStrip.Items[StopAgentItem].Enabled = true;
                ContextMenuStrip.Items[ResetAgentStatisticsItem].Enabled = true;
            }
            else
            {
                ContextMenuStrip.Items[StartAgentItem].Enabled = true;
            }
        }

        /// <summary>
        /// Sets the context menu for FTP agent.
        /// </summary>
        /// <param name="isRunning">if set to <c>true</c> [is running].</param>
        private void SetContextMenuForFtpAgent(bool isRunning)
        {
            // Shows Start Agent and Stop Agent but leaves both disabled, so FTP agents cannot be
            // controlled from this menu.
            DisableAllContextMenuOptions();

            ContextMenuStrip.Items[StartAgentItem].Visible = true;
            ContextMenuStrip.Items[StopAgentItem].Visible = true;
            ContextMenuStrip.Items[StopAgentItem].Enabled = false;
            ContextMenuStrip.Items[StopAgentItem].Enabled = false;
        }

        /// <summary>
        /// Sets the context menu for the hieGatewayTreeNode
        /// </summary>
        private void SetContextMenuForHIEGateway()
        {
            // The HIE gateway offers only Configuration Options and Restart IIS, with the third
            // separator between them.
            DisableAllContextMenuOptions();

            ContextMenuStrip.Items[ConfigOptionsItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Enabled = true;
            ContextMenuStrip.Items[ThirdSeparatorItem].Visible = true;
            ContextMenuStrip.Items[ThirdSeparatorItem].Enabled = true;
            ContextMenuStrip.Items[RestartIISItem].Visible = true;
            ContextMenuStrip.Items[RestartIISItem].Enabled = true;
        }

        /// <summary>
        /// Sets the context menu for ImmunizationService.
        /// </summary>
        private void SetContextMenuForImmunizationService()
        {
            // Uses the same items as the HIE gateway. Restart IIS still goes to the HIE gateway
            // wrapper in restartIISToolStripMenuItem_Click.
            DisableAllContextMenuOptions();
            
            ContextMenuStrip.Items[ConfigOptionsItem].Visible = true;
            ContextMenuStrip.Items[ConfigOptionsItem].Enabled = true;
            ContextMenuStrip.Items[ThirdSeparatorItem].Visible = true;
            ContextMenuStrip.Items[ThirdSeparatorItem].Enabled = true;
            ContextMenuStrip.Items[RestartIISItem].Visible = true;
            ContextMenuStrip.Items[RestartIISItem].Enabled = true;
        }
        #endregion

        #region context menu event handling

        private void stopAgent_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.stopAgent_Click called");
            // The target is the first selected node, which agentsTree_MouseUp selected on the
            // right click that opened the menu.
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                if (MessageBox.Show("Are you sure you wish to stop the selected agent(s)?", "Confirm Agent Stop", MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    // An agent node sits two levels below its service node, so Parent.Parent is
                    // the service. That name only feeds trace output; StopAgent looks the agent up
                    // by its own name in rosettaService.
                    string serviceName = node.Parent.Parent.Text;
                    StopAgent(serviceName, node.Text);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.stopAgent_Click exited");
        }

        private void viewLogFolder_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.viewLogFolder_Click called");
            UltraTreeNode node = GetClickedNode();
            // A null node maps to Unknown here, so the early return also covers an empty
            // selection. Only a Rosetta service node opens anything.
            AgentsTreeEntityType entityType = GetAgentEntityType(node);
            if (entityType == AgentsTreeEntityType.Unknown)
            {
                return;
            }
            if (entityType == AgentsTreeEntityType.Service)
            {
                string serviceName = node.Text;
                OpenServiceLogFolder(serviceName);
            }
            Logger.Trace("RosettaAgentsTreeControl.viewLogFolder_Click exited");
        }

        private void startService_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.startService_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // Any node type other than FtpService goes to StartService, which always targets
                // the single rosettaService whatever name it is given.
                AgentsTreeEntityType entityType = GetAgentEntityType(node);
                string serviceName = node.Text;
                if (entityType == AgentsTreeEntityType.FtpService)
                {
                    StartFtpService(serviceName);
                }
                else
                {
                    StartService(serviceName);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.startService_Click exited");
        }

        private void stopService_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.stopService_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // Both the FTP branch and StopService show their own confirmation prompt before
                // stopping.
                AgentsTreeEntityType entityType = GetAgentEntityType(node);
                string serviceName = node.Text;
                if (entityType == AgentsTreeEntityType.FtpService)
                {
                    StopFTPService(serviceName);
                }
                else
                {
                    StopService(serviceName);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.stopService_Click exited");
        }

        private void restartService_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.restartService_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // RestartService runs a confirmed stop followed by a start, both against
                // rosettaService.
                string serviceName = node.Text;
                RestartService(serviceName);
            }
            Logger.Trace("RosettaAgentsTreeControl.restartService_Click exited");
        }

        private void configurationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.configurationToolStripMenuItem_Click called");

            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // Dispatches on the node's type to the matching wrapper's
                // OpenConfigurationOptions. Agent, DSN and unknown nodes do nothing.
                AgentsTreeEntityType entityType = GetAgentEntityType(node);
                if (entityType == AgentsTreeEntityType.Service)
                {
                    string serviceName = node.Text;
                    OpenConfigurationOptionsForService(serviceName);
                }
                else if (entityType == AgentsTreeEntityType.FtpService)
                {
                    ftpService.OpenConfigurationOptions();
                }
                else if (entityType == AgentsTreeEntityType.HIEGateway)
                {
                    lock (hieGatewayLock)
                    {
                        if (hieGateway != null)
                        {
                            hieGateway.OpenConfigurationOptions();
                        }
                    }
                }
                else if (entityType == AgentsTreeEntityType.ImmunizationService)
                {
                    lock (immunizationServiceLock)
                    {
                        if (immunizationServiceWrapper != null)
                        {
                            immunizationServiceWrapper.OpenConfigurationOptions();
                        }
                    }
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.configurationToolStripMenuItem_Click exited");
        }

        private void agentOptionsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.agentOptionsToolStripMenuItem_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // The menu item is shown only for agent nodes, whose grandparent is the service
                // node, as for start and stop agent.
                string serviceName = node.Parent.Parent.Text;
                OpenAgentOptions(serviceName, node.Text);
            }
            Logger.Trace("RosettaAgentsTreeControl.agentOptionsToolStripMenuItem_Click exited");
        }

        private void addHIEGatewayToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.addHIEGatewayToolStripMenuItem_Click called");
            // Only raises NewHIEGatewayConfig; nothing in the tree changes until HIEGatewayWrapper
            // is assigned.
            OnNewHIEGatewayConfigSelected();
            Logger.Trace("RosettaAgentsTreeControl.addHIEGatewayToolStripMenuItem_Click exited");
        }

        private void addImmunizatonServiceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.addImmunizatonServiceToolStripMenuItem_Click called");
            // Only raises NewImmunizationServiceConfig; the node appears when
            // ImmunizationServiceWrapper is assigned.
            OnNewImmunizationConfigSelected();
            Logger.Trace("RosettaAgentsTreeControl.addImmunizatonServiceToolStripMenuItem_Click exited");
        }

        private void addFTPServiceToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.addFTPServiceToolStripMenuItem_Click called");
            // Only raises NewFTPConfig; the FTP node appears when FtpWrapper is assigned.
            OnNewFTPConfigSelected();
            Logger.Trace("RosettaAgentsTreeControl.addFTPServiceToolStripMenuItem_Click exited");
        }

        private void remFTPServiceStripMenuItem_click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.remFTPServiceStripMenuItem_click called");
            // Only raises RemoveFTPService; the FTP node disappears when FtpWrapper is set to
            // null.
            OnRemoveFTPServiceSelected();
            Logger.Trace("RosettaAgentsTreeControl.remFTPServiceStripMenuItem_click exited");
        }

        private void startAll_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.startAll_Click called");
            UltraTreeNode node = GetClickedNode();
            // A Rosetta service node starts every agent of rosettaService. A DSN node starts the
            // agents with that DSN, and its parent supplies the service name for logging. Other
            // types, and a null node, do nothing.
            AgentsTreeEntityType entityType = GetAgentEntityType(node);
            if (entityType == AgentsTreeEntityType.Unknown)
            {
                return;
            }
            if (entityType == AgentsTreeEntityType.Service)
            {
                StartAllAgentsWithService(node.Text);
            }
            else if (entityType == AgentsTreeEntityType.DSN)
            {
                UltraTreeNode serviceNode = node.Parent;
                StartAllAgentsWithDSN(serviceNode.Text, node.Text);
            }
            Logger.Trace("RosettaAgentsTreeControl.startAll_Click exited");
        }

        private void startAgent_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.startAgent_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                // Parent.Parent is the service node of an agent; the agent is started by name
                // through rosettaService.
                string serviceName = node.Parent.Parent.Text;
                StartAgent(serviceName, node.Text);
            }
            Logger.Trace("RosettaAgentsTreeControl.startAgent_Click exited");
        }

        private void stopAll_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.stopAll_clicked called");
            UltraTreeNode node = GetClickedNode();
            // Mirrors startAll_Click. Unlike stopAgent_Click and StopService, it stops agents
            // without asking for confirmation.
            AgentsTreeEntityType entityType = GetAgentEntityType(node);
            if (entityType == AgentsTreeEntityType.Unknown)
            {
                return;
            }
            if (entityType == AgentsTreeEntityType.Service)
            {
                StopAllAgentsWithService(node.Text);
            }
            else if (entityType == AgentsTreeEntityType.DSN)
            {
                UltraTreeNode serviceNode = node.Parent;
                StopAllAgentsWithDSN(serviceNode.Text, node.Text);
            }
            Logger.Trace("RosettaAgentsTreeControl.stopAll_clicked exited");
        }

        private void agentsTree_MouseUp(object sender, MouseEventArgs e)
        {
            // Only right clicks are handled. The node under the pointer is looked up under
            // treeLock. For empty space, GalraNoShareMode chooses which non-selection layout to
            // use.
            if (e.Button == MouseButtons.Right)
            {
                Logger.Trace("RosettaAgentsTreeControl : User has right clicked");
                UltraTreeNode node = null;
                lock (treeLock)
                {
                    node = agentsTree.GetNodeFromPoint(new Point(e.X, e.Y));
                }
                if (node == null)
                {
                    if (GalraNoShareMode)
                    {
                        SetContextMenuForGalraNoShareNonSelection();
                    }
                    else
                    {
                        SetContextMenuForNonSelection();
                    }
                    return;
                }
                // Selecting the clicked node makes GetClickedNode, which the menu item handlers
                // use, return it.
                node.Selected = true;
                AgentsTreeEntityType entityType = GetAgentEntityType(node);
                // The layout depends on the entity type and, for services and agents, on the
                // running and valid state read from the node's image.
                switch (entityType)
                {
                    case AgentsTreeEntityType.DSN:
                        SetContextMenuForDSN();
                        return;
                    case AgentsTreeEntityType.Service:
                        SetContextMenuForRosettaService(EntityIsRunning(node));
                        return;
                    case AgentsTreeEntityType.Agent:
                        SetContextMenuForRosettaAgent(
                            EntityIsRunning(node),
                            IsValidAgent(node));
                        return;
                    case AgentsTreeEntityType.HIEGateway:
                        SetContextMenuForHIEGateway();
                        return;
                    case AgentsTreeEntityType.ImmunizationService:
                        SetContextMenuForImmunizationService();
                        return;
                    case AgentsTreeEntityType.FtpService:
                        SetContextMenuForFtpService(EntityIsRunning(node));
                        return;
                    case AgentsTreeEntityType.FtpAgent:
                        SetContextMenuForFtpAgent(EntityIsRunning(node));
                        return;
                    case AgentsTreeEntityType.Unknown:
                        SetContextMenuForNonSelection();
                        return;
                    default:
                        SetContextMenuForNonSelection();
                        return;
                }
            }
        }

        #endregion

        #endregion

        #region top tree node event handling

        private UltraTreeNode GetClickedNode()
        {
            // Returns the first selected node, or null when nothing is selected. Every
            // context-menu action targets this node.
            UltraTreeNode node = null;
            lock (treeLock)
            {
                if (agentsTree.SelectedNodes.Count > 0)
                {
                    node = agentsTree.SelectedNodes[0];
                }
            }
            return node;
        }

        private void agentsTree_AfterSelect(object sender, SelectEventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.agentsTree_AfterSelect called");
            // A selection change that only removes selections produces no event.
            if (e.NewSelections.Count == 0)
            {
                return;
            }
            UltraTreeNode node = null;
            lock (treeLock)
            {
                node = e.NewSelections[0];
            }
            if (node != null)
            {
                // Walks up the parents to fill the args. A DSN's parent is its service. An FTP
                // agent's parent is its FTP service. An agent's grandparent is its service and its
                // parent is its DSN. Example: selecting agent A under DSN X under service S gives
                // SystemName S, DsnName X and AgentName A.
                RosettaTreeEventArgs args = new RosettaTreeEventArgs();
                AgentsTreeEntityType entityType = GetAgentEntityType(node);
                if (entityType == AgentsTreeEntityType.Service)
                {
                    args.SystemName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.FtpService)
                {
                    args.SystemName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.DSN)
                {
                    args.SystemName = node.Parent.Text;
                    args.DsnName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.FtpAgent)
                {
                    args.SystemName = node.Parent.Text;
                    args.AgentName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.Agent)
                {
                    args.SystemName = node.Parent.Parent.Text;
                    args.DsnName = node.Parent.Text;
                    args.AgentName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.HIEGateway)
                {
                    args.SystemName = node.Text;
                }
                else if (entityType == AgentsTreeEntityType.ImmunizationService)
                {
                    args.SystemName = node.Text;
                }
                else
                {
                    // Unknown nodes return without raising NewSelectionMade or writing the exit
                    // trace.
                    return; //didn't select a servicelog or an agentlog
                }
                OnNewSelectionMade(args);
            }
            Logger.Trace("RosettaAgentsTreeControl.agentsTree_AfterSelect exited");
        }

        /// <summary>
        /// serviceName is only used for tracing. The call always goes to the single rosettaService
        /// and does nothing while it is null.
        /// </summary>
        private void StartAllAgentsWithService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StartAllAgentsWithService(" + serviceName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StartAllAgents();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StartAllAgentsWithService(" + serviceName + ") exited");
        }

        /// <summary>
        /// Only agents whose DSN matches dsnName are started; serviceName is only traced.
        /// </summary>
        private void StartAllAgentsWithDSN(string serviceName, string dsnName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StartAllAgentsWithDSN(" + serviceName + ", " + dsnName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StartAllAgentsWithDSN(dsnName);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StartAllAgentsWithDSN(" + serviceName + ", " + dsnName + ") exited");
        }

        /// <summary>
        /// Looks the agent up by name through the rosettaService indexer and starts it. Nothing
        /// happens while the wrapper is null.
        /// </summary>
        private void StartAgent(string serviceName, string agentName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StartAgent(" + serviceName + ", " + agentName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService[agentName].Start();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StartAgent(" + serviceName + ", " + agentName + ") exited");
        }

        /// <summary>
        /// Stops every agent of rosettaService without touching the service itself.
        /// </summary>
        private void StopAllAgentsWithService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StopAllAgentsWithService(" + serviceName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StopAllAgents();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StopAllAgentsWithService(" + serviceName + ") exited");
        }

        /// <summary>
        /// Counterpart of StartAllAgentsWithDSN, limited to agents with that DSN.
        /// </summary>
        private void StopAllAgentsWithDSN(string serviceName, string dsnName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StopAllAgentsWithDSN(" + serviceName + ", " + dsnName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StopAllAgentsWithDSN(dsnName);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StopAllAgentsWithDSN(" + serviceName + ", " + dsnName + ") exited");
        }

        /// <summary>
        /// Looks the agent up by name in rosettaService and stops it; the confirmation is asked by
        /// the callers that need it.
        /// </summary>
        private void StopAgent(string serviceName, string agentName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StopAgent(" + serviceName + ", " + agentName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService[agentName].Stop();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StopAgent(" + serviceName + ", " + agentName + ") exited");
        }

        /// <summary>
        /// Reads the log path under rosettaServiceLock but opens it after the lock is released.
        /// Process.Start with a file path opens it in its associated program. An empty or missing
        /// path shows an error box instead.
        /// </summary>
        private void OpenAgentLog(string serviceName, string agentName)
        {
            Logger.Trace("RosettaAgentsTreeControl.OpenAgentLog(" + serviceName + ", " + agentName + ") called");
            string logPath = "";
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    logPath = rosettaService[agentName].GetLogPath();
                }
            }
            if (logPath != "" && File.Exists(logPath))
            {
                Process.Start(logPath);
            }
            else
            {
                MessageBox.Show("Log file for Agent \"" + agentName + "\" not found.", "Rosetta Error", MessageBoxButtons.OK);
            }
            Logger.Trace("RosettaAgentsTreeControl.OpenAgentLog(" + serviceName + ", " + agentName + ") exited");
        }

        private void OpenAgentOptions(string serviceName, string agentName)
        {
            Logger.Trace("RosettaAgentsTreeControl.OpenAgentOptions(" + serviceName + ", " + agentName + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService[agentName].OpenAgentOptions();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.OpenAgentOptions(" + serviceName + ", " + agentName + ") exited");
        }

        /// <summary>
        /// Same pattern as OpenAgentLog, but checks for a directory. Process.Start on a folder path
        /// opens it in the shell.
        /// </summary>
        private void OpenServiceLogFolder(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.OpenServiceLogFolder(" + serviceName + ") called");
            string path = string.Empty;
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    path = rosettaService.GetServiceLogFilesPath();
                }
            }
            if (path != "" && Directory.Exists(path))
            {
                Process.Start(path);
            }
            else
            {
                MessageBox.Show("Log folder for Service \"" + serviceName + "\" not found.", "Rosetta Error", MessageBoxButtons.OK);
            }
            Logger.Trace("RosettaAgentsTreeControl.OpenServiceLogFolder(" + serviceName + ") exited");
        }

        /// <summary>
        /// Asks for confirmation first; if the user answers No, nothing is stopped. The wait cursor
        /// is shown for the duration of the StopService call.
        /// </summary>
        private void StopService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StopService(" + serviceName + ") called");
            if (MessageBox.Show("Are you sure you wish to stop this service?", "Confirm Service Stop", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                Cursor.Current = Cursors.WaitCursor;
                lock (rosettaServiceLock)
                {
                    if (rosettaService != null)
                    {
                        rosettaService.StopService();
                    }
                }
                Cursor.Current = Cursors.Default;
            }
            Logger.Trace("RosettaAgentsTreeControl.StopService(" + serviceName + ") exited");
        }

        /// <summary>
        /// Tests ftpService for null before prompting, so no prompt appears when no FTP service is
        /// set.
        /// </summary>
        private void StopFTPService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StopFTPService(" + serviceName + ") called");
            if (ftpService != null)
            {
                if (MessageBox.Show(
                    "Are you sure you wish to stop this service?", "Confirm Service Stop", 
                    MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    Cursor.Current = Cursors.WaitCursor;
                    lock (ftpServiceLock)
                    {
                        ftpService.StopService();
                    }
                    Cursor.Current = Cursors.Default;
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.StopFTPService(" + serviceName + ") exited");
        }

        /// <summary>
        /// Starting asks for no confirmation. The wait cursor covers the wrapper call.
        /// </summary>
        private void StartService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StartService(" + serviceName + ") called");
            Cursor.Current = Cursors.WaitCursor;
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.StartService();
                }
            }
            Cursor.Current = Cursors.Default;
            Logger.Trace("RosettaAgentsTreeControl.StartService(" + serviceName + ") exited");
        }

        private void StartFtpService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.StartFTPService(" + serviceName + ") called");
            Cursor.Current = Cursors.WaitCursor;
            lock (ftpServiceLock)
            {
                if (ftpService != null)
                {
                    ftpService.StartService();
                }
            }
            Cursor.Current = Cursors.Default;
            Logger.Trace("RosettaAgentsTreeControl.StartFTPService(" + serviceName + ") exited");
        }

        /// <summary>
        /// StopService asks the user first, and StartService runs afterwards in either case, so
        /// declining the prompt still leads to a start call.
        /// </summary>
        private void RestartService(string serviceName)
        {
            Logger.Trace("RosettaAgentsTreeControl.RestartService(" + serviceName + ") called");
            StopService(serviceName);
            StartService(serviceName);
            Logger.Trace("RosettaAgentsTreeControl.RestartService(" + serviceName + ") exited");
        }

        /// <summary>
        /// Checks every descendant depth-first and leaves the node itself as it is.
        /// </summary>
        private void MarkAllChildrenChecked(UltraTreeNode node)
        {
            if (node == null)
            {
                return;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                subNode.CheckedState = CheckState.Checked;
                MarkAllChildrenChecked(subNode);
            }
        }

        /// <summary>
        /// Unchecks every descendant depth-first. Used when the user unchecks a node.
        /// </summary>
        private void MarkAllChildrenUnchecked(UltraTreeNode node)
        {
            if (node == null)
            {
                return;
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                subNode.CheckedState = CheckState.Unchecked;
                MarkAllChildrenUnchecked(subNode);
            }
        }

        /// <summary>
        /// Unchecks each ancestor up to the root, so a parent is never left checked while one of
        /// its children is unchecked. Example: unchecking agent A unchecks DSN X and service S,
        /// while sibling agent C stays checked.
        /// </summary>
        private void MarkAllParentsUnchecked(UltraTreeNode node)
        {
            if (node == null)
            {
                return;
            }
            UltraTreeNode parent = node.Parent;
            if (parent != null)
            {
                parent.CheckedState = CheckState.Unchecked;
                MarkAllParentsUnchecked(parent);
            }
        }

        /// <summary>
        /// Re-entrancy guard for agentsTree_AfterCheck. It belongs to this instance, unlike the
        /// static locks.
        /// </summary>
        private bool checkEventsLocked = false;

        /// <summary>
        /// Checking a node checks all its descendants. Unchecking a node unchecks all its
        /// descendants and all its ancestors. The cascade assignments can raise AfterCheck again,
        /// so the flag makes those nested calls return at once and only the user's change drives
        /// the cascade. Example: checking service S checks every DSN and agent below it, and
        /// RefreshButtons then enables both buttons.
        /// </summary>
        private void agentsTree_AfterCheck(object sender, NodeEventArgs e)
        {
            if (checkEventsLocked)
            {
                return;
            }
            checkEventsLocked = true;
          
            lock (treeLock)
            {
                if (e.TreeNode.CheckedState == CheckState.Checked)
                {
                    MarkAllChildrenChecked(e.TreeNode);
                }
                else
                {
                    MarkAllChildrenUnchecked(e.TreeNode);
                    MarkAllParentsUnchecked(e.TreeNode);
                }
            }
            RefreshButtons();
            checkEventsLocked = false;
        }

        private void startSelectedButton_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.startSelectedButton_Click called");
            // Walks every root under treeLock. RecursivelyStartChecked takes rosettaServiceLock or
            // ftpServiceLock inside it, keeping the treeLock-first order.
            lock (treeLock)
            {
                foreach (UltraTreeNode node in agentsTree.Nodes)
                {
                    RecursivelyStartChecked(node);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.startSelectedButton_Click exited");
        }

        /// <summary>
        /// A checked agent is started and its subtree is not searched. A checked FTP service is
        /// started and its children are skipped. Any other node, DSN nodes included, only passes
        /// the walk on to its children.
        /// </summary>
        private void RecursivelyStartChecked(UltraTreeNode treeNode)
        {
            AgentsTreeEntityType nodeType = GetAgentEntityType(treeNode);

            // We're looking for an agent that is checked.
            if ((nodeType == AgentsTreeEntityType.Agent) && 
                (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                // An agent node sits below its dsn node, which sits below its service node
                string agentName = treeNode.Text;
                string serviceName = treeNode.Parent.Parent.Text;

                StartAgent(serviceName, agentName);
                return;
            }

            // We're looking for a service that is checked                      
            if ((nodeType == AgentsTreeEntityType.Service) && 
                (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                // check node is a service, so recurse the node's children and start them
                string serviceName = treeNode.Text;
                // A checked Rosetta service is started, and its children are still walked so the
                // checked agents beneath it start too. Example: checking S cascades checks to all
                // its agents, so one click starts S and then each agent.
                StartService(serviceName);
                foreach (UltraTreeNode startNode in treeNode.Nodes)
                {
                    RecursivelyStartChecked(startNode);
                }
                return;
            }

            if ((nodeType == AgentsTreeEntityType.FtpService) && 
                (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                string serviceName = treeNode.Text;
                StartFtpService(serviceName);
                return;
            }

            foreach (UltraTreeNode childNode in treeNode.Nodes)
            {
                RecursivelyStartChecked(childNode);
            }

            return;
        }

        private void stopAllSelected_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.stopAllSelected_Click called");
            // The agent confirmation appears only when at least one agent is checked, and
            // declining it cancels everything. When only services are checked, no agent prompt
            // appears here, but StopService and StopFTPService ask their own.
            if (AtLeastOneAgentIsChecked() && 
                (MessageBox.Show("Are you sure you wish to stop the selected agent(s)?", "Confirm Agent Stop", MessageBoxButtons.YesNo) != DialogResult.Yes))
            {
                return;
            }
            lock (treeLock)
            {
                foreach (UltraTreeNode node in agentsTree.Nodes)
                {
                    RecursivelyStopChecked(node);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.stopAllSelected_Click exited");
        }

        private bool AtLeastOneAgentIsChecked()
        {
            bool atLeastOneIsChecked = false;
            lock (treeLock)
            {
                foreach (UltraTreeNode node in agentsTree.Nodes)
                {
                    // The || short-circuits, so once a root returns true the remaining roots are
                    // not searched.
                    atLeastOneIsChecked = atLeastOneIsChecked || RecursivelyFindWhetherAnyAgentChecked(node);
                }
            }
            return atLeastOneIsChecked;
        }

        /// <summary>
        /// Recursively checks for an agent node that is checked.  Stop at the first checked agent
        /// node found.
        /// </summary>
        /// <param name="treeNode"></param>
        /// <returns></returns>
        private bool RecursivelyFindWhetherAnyAgentChecked(UltraTreeNode treeNode)
        {
            // Returns true at the first checked Agent-type node in depth-first order. Checked
            // services and DSNs alone give false.
            AgentsTreeEntityType nodeType = GetAgentEntityType(treeNode);

            // We're looking for an agent that is checked.
            if ((nodeType == AgentsTreeEntityType.Agent) && 
                (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                return true;
            }

            foreach (UltraTreeNode childNode in treeNode.Nodes)
            {
                if (RecursivelyFindWhetherAnyAgentChecked(childNode))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Differs from the start walk: a checked Rosetta service is stopped and its children are
        /// not visited, so no separate agent stops are issued beneath it. A checked agent or a
        /// checked FTP service is stopped. Any other node passes the walk on to its children.
        /// </summary>
        private void RecursivelyStopChecked(UltraTreeNode treeNode)
        {
            AgentsTreeEntityType nodeType = GetAgentEntityType(treeNode);
            if (nodeType == AgentsTreeEntityType.Agent)
            {
                if (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked)
                {
                    string agentName = treeNode.Text;
                    string serviceName = treeNode.Parent.Parent.Text;
                    StopAgent(serviceName, agentName);
                    return;
                }
            }
            if ((nodeType == AgentsTreeEntityType.Service) && (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                string serviceName = treeNode.Text;
                StopService(serviceName);
                return;
            }
            if ((nodeType == AgentsTreeEntityType.FtpService) && (treeNode.CheckedState == System.Windows.Forms.CheckState.Checked))
            {
                string serviceName = treeNode.Text;
                StopFTPService(serviceName);
                return;
            }
            foreach (UltraTreeNode node in treeNode.Nodes)
            {
                RecursivelyStopChecked(node);
            }
        }

        /// <summary>
        /// Collects the FullPath of checked nodes at every level, depth-first.
        /// </summary>
        private void RecursivelyGetCheckedTreeNodes(List<string> selectedNodePaths, UltraTreeNode node)
        {
            if (node.CheckedState == CheckState.Checked)
            {
                selectedNodePaths.Add(node.FullPath);
            }
            foreach (UltraTreeNode subNode in node.Nodes)
            {
                RecursivelyGetCheckedTreeNodes(selectedNodePaths, subNode);
            }
        }

        /// <summary>
        /// Used by RefreshButtons. Only the count of the returned list matters there.
        /// </summary>
        private List<string> GetCheckedTreeNodes()
        {
            Logger.Trace("RosettaAgentsTreeControl.GetCheckedTreeNodes called");
            List<string> selectedNodePaths = new List<string>();
            lock (treeLock)
            {
                foreach (UltraTreeNode node in agentsTree.Nodes)
                {
                    RecursivelyGetCheckedTreeNodes(selectedNodePaths, node);
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.GetCheckedTreeNodes exited");
            return selectedNodePaths;
        }

        /// <summary>
        /// Returns String.Empty when nothing is selected. Otherwise only the first selected node's
        /// path is kept.
        /// </summary>
        private string GetSelectedNodePath()
        {
            if (agentsTree.SelectedNodes == null || agentsTree.SelectedNodes.Count == 0)
            {
                return String.Empty;
            }
            return agentsTree.SelectedNodes[0].FullPath;
        }

        /// <summary>
        /// Returns String.Empty when no node is active, which SetActiveNode then fails to match.
        /// </summary>
        private string GetActiveNodePath()
        {
            if (agentsTree.ActiveNode == null)
            {
                return String.Empty;
            }
            return agentsTree.ActiveNode.FullPath;
        }

        /// <summary>
        /// The parameter is used only in trace output; the options of the single rosettaService are
        /// opened.
        /// </summary>
        private void OpenConfigurationOptionsForService(string selectedVersion)
        {
            Logger.Trace("RosettaAgentsTreeControl.OpenConfigurationOptionsForService(" + selectedVersion + ") called");
            lock (rosettaServiceLock)
            {
                if (rosettaService != null)
                {
                    rosettaService.OpenConfigurationOptions();
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.OpenConfigurationOptionsForService(" + selectedVersion + ") exited");
        }

        /// <summary>
        /// Reached from both the HIE gateway menu and the immunization service menu. Either way the
        /// request goes to the HIE gateway wrapper and does nothing while it is null.
        /// </summary>
        private void restartIISToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (hieGateway != null)
            {
                hieGateway.ResetIIS();
            }
        }
        /// <summary>
        /// The menu item is enabled only for valid running agents. The clicked node's text is the
        /// agent name looked up in rosettaService after the user confirms.
        /// </summary>
        private void resetAgentStatisticsToolStrip_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.resetAgentStatisticsToolStrip_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                DialogResult dr = MessageBox.Show(
                    "Are you sure you want to reset statistics?", "Reset Statistics", MessageBoxButtons.YesNo);
                if (dr == DialogResult.Yes)
                {
                    lock (rosettaServiceLock)
                    {
                        rosettaService[node.Text].ResetAgentMetrices();
                    }
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.resetAgentStatisticsToolStrip_Click exited");
        }

        /// <summary>
        /// The clicked node only gates the action. After confirmation, every Agent-type node in the
        /// whole tree, invalid agents included, has its statistics reset, taking treeLock and then
        /// rosettaServiceLock for each agent.
        /// </summary>
        private void resetAllAgentStatisticsToolStrip_Click(object sender, EventArgs e)
        {
            Logger.Trace("RosettaAgentsTreeControl.resetAllAgentStatisticsToolStrip_Click called");
            UltraTreeNode node = GetClickedNode();
            if (node != null)
            {
                DialogResult dr = MessageBox.Show(
                    "Are you sure you want to reset statistics for all the agents?", "Reset Statistics", 
                    MessageBoxButtons.YesNo);
                if (dr == DialogResult.Yes)
                {
                    lock (treeLock)
                    {
                        {
                            foreach (UltraTreeNode treenode in agentsTree.Nodes)
                            {
                                RecursivelyResetstatistics(treenode);
                            }
                        }
                    }
                }
            }
            Logger.Trace("RosettaAgentsTreeControl.resetAllAgentStatisticsToolStrip_Click exited");
        }

        /// <summary>
        /// Agent nodes are leaves, so the recursion stops there; every other node passes the walk
        /// on to its children.
        /// </summary>
        private void RecursivelyResetstatistics(UltraTreeNode treeNode)
        {
            AgentsTreeEntityType nodeType = GetAgentEntityType(treeNode);
            if (nodeType == AgentsTreeEntityType.Agent)
            {
                lock (rosettaServiceLock)
                {
                    rosettaService[treeNode.Text].ResetAgentMetrices();
                }
            }
            else
            {
                foreach (UltraTreeNode node in treeNode.Nodes)
                {
                    RecursivelyResetstatistics(node);
                }
            }
        }

        #endregion

        /// <summary>
        /// The four wrappers behind the top-level nodes. Each is written under its own lock object
        /// below and read through it when building the tree and running actions.
        /// </summary>
        private RosettaServiceWrapper rosettaService;
        private HIEGatewayWrapper hieGateway;
        private ImmunizationServiceWrapper immunizationServiceWrapper;
        private FtpServiceWrapper ftpService;

        /// <summary>
        /// These locks are static, so every instance of this control shares them. Where two are
        /// held at once, treeLock is taken first and a wrapper lock second.
        /// </summary>
        private static readonly object rosettaServiceLock = new object();
        private static readonly object hieGatewayLock = new object();
        private static readonly object ftpServiceLock = new object();
        private static readonly object immunizationServiceLock = new object();
        /// <summary>
        /// Guards reads of agentsTree's nodes, selection and checks, and the clear-and-rebuild in
        /// BuildTreeView.
        /// </summary>
        private static readonly object treeLock = new object();
    }
}

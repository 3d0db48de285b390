using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    // What the routing screens ask of a node of the tree besides.
    public partial class GaldaRelRoutingTreeNode
    {
        // The kinds of the members of a routing list (who the items are routed to): they hold no nodes.
        private static readonly GaldaRelRoutingNodeTypes[] ListMemberTypes =
        {
            GaldaRelRoutingNodeTypes.User, GaldaRelRoutingNodeTypes.TaskGroup, GaldaRelRoutingNodeTypes.SecurityGroup,
            GaldaRelRoutingNodeTypes.Security, GaldaRelRoutingNodeTypes.Delegate, GaldaRelRoutingNodeTypes.Provider
        };

        /// <summary>Set where the node names a member that is no longer valid (a deactivated user); not stored.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool InvalidIndex { get; set; }

        /// <summary>A node named after the object it stands for (NodeObjectId set) keeps that object's name.</summary>
        public bool IsNodeNameReadOnly
        {
            get { return !string.IsNullOrEmpty(NodeObjectId); }
        }

        public bool NodeTypeIn(params GaldaRelRoutingNodeTypes[] types)
        {
            return types.Contains(NodeType);
        }

        /// <summary>A node that is not itself a list member takes list members (users and groups) under it.</summary>
        public bool AcceptsChildNodeType(GaldaRelRoutingNodeTypes childType)
        {
            return !NodeTypeIn(ListMemberTypes);
        }

        /// <summary>The child of that kind and name; null where there is none.</summary>
        public GaldaRelRoutingTreeNode FindChildNode(GaldaRelRoutingNodeTypes type, string name)
        {
            return ChildNodes.OfType<GaldaRelRoutingTreeNode>().FirstOrDefault(c => c.NodeType == type && c.Name == name);
        }
    }

    // The tree of a practice's routing rules: the nodes linked to their parents (by ParentId).
    public partial class GaldaRelRoutingTree
    {
        /// <summary>The routing tree of the category under an online identity: the identity's node and the nodes below it.</summary>
        public GaldaRelRoutingTree(ClientDatabaseConnection cdb, string nxPracticeId, string onlineIdentityId, MessageCategories category)
            : this(cdb, nxPracticeId, category)
        {
            LinkNodes();
            GaldaRelRoutingTreeNode identity = this.FirstOrDefault(n => n.NodeType == GaldaRelRoutingNodeTypes.OnlineIdentity && n.NodeObjectId == onlineIdentityId);
            List<GaldaRelRoutingTreeNode> segment = new List<GaldaRelRoutingTreeNode>();
            if (identity != null)
                AddBranch(identity, segment);
            Clear();
            AddRange(segment);
        }

        private static void AddBranch(GaldaRelRoutingTreeNode node, List<GaldaRelRoutingTreeNode> nodes)
        {
            nodes.Add(node);
            foreach (GaldaRelRoutingTreeNode child in node.ChildNodes.OfType<GaldaRelRoutingTreeNode>())
                AddBranch(child, nodes);
        }

        /// <summary>Sets each node's Parent and ChildNodes from the ParentIds.</summary>
        public void LinkNodes()
        {
            foreach (GaldaRelRoutingTreeNode node in this)
                node.ChildNodes.Clear();
            foreach (GaldaRelRoutingTreeNode node in this)
            {
                GaldaRelRoutingTreeNode parent = this.FirstOrDefault(p => p.Id == node.ParentId);
                node.Parent = parent;
                if (parent != null)
                    parent.ChildNodes.Add(node);
            }
        }

        /// <summary>The node at a path of node names from a top node, separated by '\' or '/'; null where there is none.</summary>
        public GaldaRelRoutingTreeNode SelectNode(string path)
        {
            LinkNodes();
            GaldaRelRoutingTreeNode current = null;
            foreach (string name in path.Split(new[] { '\\', '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                IEnumerable<GaldaRelRoutingTreeNode> level = current == null
                    ? this.Where(n => n.Parent == null)
                    : current.ChildNodes.OfType<GaldaRelRoutingTreeNode>();
                current = level.FirstOrDefault(n => string.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase));
                if (current == null)
                    return null;
            }
            return current;
        }

        /// <summary>The node of that kind standing for the object; null where there is none.</summary>
        public GaldaRelRoutingTreeNode FindByObjectId(string objectId, GaldaRelRoutingNodeTypes type)
        {
            return this.FirstOrDefault(n => n.NodeType == type && n.NodeObjectId == objectId);
        }

        /// <summary>Saves the changed nodes (with the nodes added below them) and sends each to the portal.</summary>
        public bool SaveAndExport(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<GaldaRelRoutingTreeNode> nodes = new List<GaldaRelRoutingTreeNode>();
            foreach (GaldaRelRoutingTreeNode node in this.Where(n => n.Parent == null))
                AddBranch(node, nodes);
            foreach (GaldaRelRoutingTreeNode node in this)
            {
                if (!nodes.Contains(node))
                    nodes.Add(node);
            }
            bool ok = true;
            foreach (GaldaRelRoutingTreeNode node in nodes)
            {
                if (node.Parent != null)
                    node.ParentId = node.Parent.Id;
                if (node.IsDirty || node.IsDeleted)
                    ok &= node.Save(cdb, currentUser) && node.Export(cdb, currentUser);
            }
            return ok;
        }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>The child nodes of a routing node, ordered by name as the tree shows them.</summary>
    public static class GaldaRelRoutingNodeListExtensions
    {
        public static void SortByName(this List<GaldaRelRoutingNode> nodes)
        {
            nodes.Sort((a, b) => string.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase));
        }
    }
}

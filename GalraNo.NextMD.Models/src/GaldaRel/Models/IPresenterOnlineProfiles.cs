/*
 * Contract for editing online profiles held as GaldaRelRoutingNode objects. Add and delete pass
 * arrays, copy passes one node, and updates pass a node with ids. User additions and removals pass
 * the profile node and the user node. Nodes, users and groups, the breadcrumb path and status are
 * pushed in; only CurrentNode can be read back.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;


namespace GalraNo.GaldaRel.Models
{
    public interface IPresenterOnlineProfiles : IPresenterMessage
    {        
        event EventOnOnlineProfileNodeSelected OnProfileNodeSelected;
        event EventOnMultiOnlineProfileNodeAction OnOnlineProfileNodeAdded;
        event EventOnSingleOnlineProfileNodeAction OnOnlineProfileNodeCopied;
        event EventOnMultiOnlineProfileNodeAction OnOnlineProfileNodeDeleted;
        event EventOnOnlineProfileSaved OnOnlineProfileNodeSaved;
        event EventOnSingleOnlineProfileNodeUpdated OnOnlineProfileNodeUpdated;
        /// <summary>
        /// Adding and removing a user share one delegate type, so the two are told apart only by
        /// the event subscribed to.
        /// </summary>
        event EventOnProfileUsersUpdated OnOnlineProfileUserAdded;
        event EventOnProfileUsersUpdated OnOnlineProfileUserDeleted;
        List<GaldaRelRoutingNode> AllNodes { set; }        
        GaldaRelRoutingNode[] UsersAndGroups { set;}
        GaldaRelRoutingNode CurrentNode { get; set; }
        GaldaRelRoutingNode[] BreadCrumbNodes { set; }
        string CurrentStatus { set; }
    }
}

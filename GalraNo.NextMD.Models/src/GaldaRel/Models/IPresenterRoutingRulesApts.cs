/*
 * Contract for the appointment routing rules editor. It covers request routing, cancellation,
 * cancel fallback and patient-initiated enrollment node sets, each with its own top node. Seven
 * selection events share EventOnRoutingNodeSelected and three update events share
 * EventOnSingleRoutingNodeUpdated, so the event name says which set or field was touched. All data
 * is pushed in set-only, from EPM events and resources to locations, instruction text, status and
 * visibility flags. CurrentNode is the only readable member.
 */
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Models
{
    public interface IPresenterRoutingRulesApts : IPresenterMessage
    {
        event EventOnRoutingNodeSelected OnProviderNodeSelected;
        event EventOnRoutingNodeSelected OnMessageTypeNodeSelected;
        event EventOnRoutingNodeSelected OnLocationNodeSelected;
        /// <summary>
        /// Add and delete pass arrays so several nodes go in one call; copy passes a single node.
        /// </summary>
        event EventOnMultiRoutingNodeAction OnRoutingNodeAdded;
        event EventOnSingleRoutingNodeAction OnRoutingNodeCopied;
        event EventOnMultiRoutingNodeAction OnRoutingNodeDeleted;
        event EventOnRoutingNodeSaved OnRoutingNodeSaved;
        /// <summary>
        /// Each update passes the node and an array of ids; which ids they are depends on the event
        /// raised.
        /// </summary>
        event EventOnSingleRoutingNodeUpdated OnMsgCategoryNodeUpdated;
        event EventOnSingleRoutingNodeUpdated OnMsgCategoryNodeResourceUpdated;
        event EventOnSingleRoutingNodeUpdated OnOnlineIdentityUpdated;
        event EventOnRoutingNodeSelected OnResourceNodeSelected;
        event EventOnRoutingNodeSelected OnTopNodeSelected;
        event EventOnRoutingNodeSelected OnFallbackNodeSelected;
        event EventOnRoutingNodeSelected OnPatientInitiatedEnrollSelected;
        
        List<GaldaRelRoutingNode> AllNodes {set;}
        GaldaRelRoutingNode[] ProviderNodes {set;}
        GaldaRelRoutingNode[] MessageTypeNodes {set;}
		List<GaldaRelRoutingNode> ApptCancelationNodes {set;}
        List<GaldaRelRoutingNode> ApptCancelFallbackNodes { set;}
		List<GaldaRelRoutingNode> PatientInitiatedEnrollNodes {set;}
        GaldaRelRoutingNode RoutingTopNode {set;}
        GaldaRelRoutingNode CancelTopNode { set;}
        GaldaRelRoutingNode CancelFallBackNode { set;}
        GaldaRelRoutingNode EnrollTopNode { set;}
        GaldaRelRoutingNode[] LocationNodes { set;}
        GaldaRelRoutingNode[] UsersAndGroups { set;}
        GaldaRelRoutingNode CurrentNode { get; set; }
        EPMEvents[] CurrentEvent { set; }
        EPMResources[] CurrentEPMResource { set; }
        EPMResources[] OverriddenEPMResource { set; }
        EPMEvents[] EventList { set; }
        EPMResources[] EPMResourceList { set; }
        Location[] LocationList {set;}
        Location[] CancelLocationList {set;}
        GaldaRelRoutingNode[] BreadCrumbNodes { set; }
        GaldaRelAppointmentRequestType IsRealTime {set;}
        /// <summary>
        /// Here the instruction is a plain string, unlike the ApptInstruction that
        /// IAppointmentRequest receives.
        /// </summary>
        string AppointmentInstruction { set;}
        string CurrentStatus { set;}
        bool OverrideResourceVisible { set;}
        bool AvailableToNewEnrollment { set; }
        bool AvailableToEnrolled { set; }
        }
}

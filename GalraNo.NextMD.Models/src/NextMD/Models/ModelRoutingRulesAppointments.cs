/*
 * Backs a screen for editing appointment routing rules, appointment-cancellation routing and
 * patient-initiated enrollment routing, held as three in-memory lists of routing nodes linked by
 * ParentId. The constructor loads the lists for the current practice, creates any missing root
 * nodes, and pushes roots, trees and lookup lists to the presenter. After that, presenter events
 * drive later changes. Selection handlers fill the presenter's detail panes and breadcrumb from
 * the lists, while the add, copy, delete and update handlers edit the lists in place, mark the
 * model dirty and rebuild the trees. Deletion only sets IsDeleted, and nothing reaches storage
 * until the save handler hands all three lists to the routing rule manager.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;


namespace GalraNo.NextMD.Models
{
    /// <summary>
    /// Model half of a model–presenter pair: it subscribes to the presenter's events in its
    /// constructor and answers them by reading and editing its node lists, then setting presenter
    /// properties.
    /// </summary>
    public class ModelRoutingRulesAppointments : DataModelBase
    {
        /// <summary>
        /// Id given to the placeholder resource inserted at index 0 of m_EPMResourceList; the
        /// resource update handler stops reading ids once it meets this one.
        /// </summary>
        private const string BLANK_RESOURCE_ID = "-9999";
        IPresenterRoutingRulesApts m_Presenter;
        IRoutingRuleManager m_Manager;
        IEPMMastersManager m_EPMMastersManager;
        ILocationManager m_LocationManager;
        /// <summary>
        /// The three editable rule lists, one per routing category; each holds all nodes of its
        /// category, soft-deleted ones included, with tree shape given only by ParentId.
        /// m_CancelFallBackRules is a filtered snapshot taken in the constructor.
        /// </summary>
        List<NextMDRoutingNode> m_Rules, m_CancelRules, m_CancelFallBackRules,m_EnrollRules;
        /// <summary>
        /// Top-level nodes of each tree, rebuilt from the lists after structural changes and handed
        /// to the presenter.
        /// </summary>
        private List<NextMDRoutingNode> m_HierarchyNodes, m_HierarchyCancelNodes, m_HierarchyEnrollNodes;
        /// <summary>
        /// Reused by every selection handler: cleared, refilled root-first, then copied to an array
        /// for the presenter.
        /// </summary>
        private List<NextMDRoutingNode> m_BreadCrumbNodes;
        /// <summary>
        /// Cached lookup data for the practice, loaded once in the constructor; the Find helpers
        /// resolve node object ids against these.
        /// </summary>
        private List<EPMResources> m_EPMResourceList;
        private List<EPMEvents> m_EPMEventList;
        private List<Location> m_LocationList;

        /// <summary>
        /// Names given to root nodes that the constructor has to create because the loaded lists
        /// lack them.
        /// </summary>
        private const string ROUTING_TOP = "Appointment Routing Rule";
        private const string CANCEL_TOP = "Appointment Cancellation Routing";
        private const string NOT_CONFIGURED = "Not Configured";
        private const string ENROLL_TOP = "Patient Initiated Enrollment Routing";
        /// <summary>
        /// Model-wide unsaved-changes flag; each edit handler sets it, only a fully successful save
        /// clears it, and it drives the status text.
        /// </summary>
        bool m_IsDirty;

        /// <summary>
        /// Order matters here: the location list must be loaded before AddFallbackLocations runs,
        /// and the cancel list must hold its fallback root before its locations are looked up.
        /// Rules are fetched by CurrentPractice.Id, while locations, resources and events use
        /// CurrentPractice.PracticeId.
        /// </summary>
        public ModelRoutingRulesAppointments(IPresenterRoutingRulesApts presenter, ref NextMDSessionGlobals session)
            : base(ref session)
        {
            m_Presenter = presenter;

            // Each handler is wired once here, so the model reacts to presenter events for its
            // whole life.
            m_Presenter.OnLocationNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnLocationNodeSelected);
            m_Presenter.OnMessageTypeNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnMessageTypeNodeSelected);
            m_Presenter.OnProviderNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnProviderNodeSelected);
            m_Presenter.OnRoutingNodeAdded += new EventOnMultiRoutingNodeAction(m_Presenter_OnRoutingNodeAdded);
            m_Presenter.OnRoutingNodeCopied += new EventOnSingleRoutingNodeAction(m_Presenter_OnRoutingNodeCopied);
            m_Presenter.OnRoutingNodeDeleted += new EventOnMultiRoutingNodeAction(m_Presenter_OnRoutingNodeDeleted);
            m_Presenter.OnRoutingNodeSaved += new EventOnRoutingNodeSaved(m_Presenter_OnRoutingNodeSaved);
            m_Presenter.OnMsgCategoryNodeUpdated += new EventOnSingleRoutingNodeUpdated(m_Presenter_OnMsgCategoryNodeUpdated);
            m_Presenter.OnMsgCategoryNodeResourceUpdated += new EventOnSingleRoutingNodeUpdated(m_Presenter_OnMsgCategoryNodeResourceUpdated);
            m_Presenter.OnOnlineIdentityUpdated += new EventOnSingleRoutingNodeUpdated(m_Presenter_OnOnlineIdentityUpdated);
            m_Presenter.OnResourceNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnResourceNodeSelected);
            m_Presenter.OnTopNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnTopNodeSelected);
            m_Presenter.OnFallbackNodeSelected += new EventOnRoutingNodeSelected(m_Presenter_OnFallbackNodeSelected);
            m_Presenter.OnPatientInitiatedEnrollSelected += new EventOnRoutingNodeSelected(m_Presenter_OnPatientInitiatedEnrollSelected);
            m_Manager = new RoutingRuleManager(this.Session);
            m_LocationManager = new LocationManager(this.Session);
           

            m_Rules = new List<NextMDRoutingNode>(m_Manager.FetchRoutingRules((this.Session as NextMDSessionGlobals).CurrentPractice.Id));
            m_CancelRules =new List<NextMDRoutingNode>(m_Manager.FetchCancelRoutingRules ((this.Session as NextMDSessionGlobals).CurrentPractice.Id));
            m_LocationList = new List<Location>(m_LocationManager.FetchPracticeLocations((this.Session as NextMDSessionGlobals).CurrentPractice.PracticeId));
            m_EnrollRules= new List<NextMDRoutingNode>(m_Manager.FetchEnrollRoutingRules((this.Session as NextMDSessionGlobals).CurrentPractice.Id));
            // Only the appointment rules are reset to clean after loading; cancel and enroll nodes
            // keep whatever IsDirty value the manager returned.
            foreach (NextMDRoutingNode node in m_Rules)
            {
                node.IsDirty = false;
            }

            // Each category needs one live root; when none is found, a new root with a fresh GUID
            // is created in memory and appended, to be stored on the next save.
            NextMDRoutingNode topNode = m_Rules.Where(new Func<NextMDRoutingNode, bool>((NextMDRoutingNode q) => { return q.MessageCategory == MessageCategories.Appointment && q.NodeType == NextMDRoutingNodeTypes.Top && !q.IsDeleted; })).FirstOrDefault();
            if (topNode == null)
            {
                topNode = AddTopNode(NextMDRoutingNodeTypes.Top);
                m_Rules.Add(topNode);
            }
            NextMDRoutingNode cancelTopNode = m_CancelRules.Where(new Func<NextMDRoutingNode, bool>((NextMDRoutingNode q) => { return q.MessageCategory == MessageCategories.ApptCancellation && q.NodeType == NextMDRoutingNodeTypes.CancelTop && !q.IsDeleted; })).FirstOrDefault();
            if (cancelTopNode == null)
            {
                cancelTopNode = AddTopNode(NextMDRoutingNodeTypes.CancelTop);
                m_CancelRules.Add(cancelTopNode);
            }
            
            // The fallback root is a second top-level node in the cancel list, beside the cancel
            // root, created the same way when missing.
            NextMDRoutingNode CancelFallBackNode = m_CancelRules.Where(new Func<NextMDRoutingNode, bool>((NextMDRoutingNode q) => { return q.MessageCategory == MessageCategories.ApptCancellation && q.NodeType == NextMDRoutingNodeTypes.CancelFallBack && !q.IsDeleted; })).FirstOrDefault();
            if (CancelFallBackNode == null)
            {
                CancelFallBackNode = AddTopNode(NextMDRoutingNodeTypes.CancelFallBack);
                m_CancelRules.Add(CancelFallBackNode);
            }

            // Snapshot of CancelFallBack-type nodes whose parent is the fallback root; it is taken
            // once and not refreshed by later edits.
            m_CancelFallBackRules = m_CancelRules.Where(new Func<NextMDRoutingNode,bool>((NextMDRoutingNode q) => { return q.NodeType == NextMDRoutingNodeTypes.CancelFallBack && q.ParentId == CancelFallBackNode.Id && !q.IsDeleted; })).ToList();
            NextMDRoutingNode EnrollTopNode = m_EnrollRules.Where(new Func<NextMDRoutingNode, bool>((NextMDRoutingNode q) => { return q.MessageCategory == MessageCategories.PatientInitiatedEnrollment && q.NodeType == NextMDRoutingNodeTypes.EnrollTop && !q.IsDeleted; })).FirstOrDefault();
            if (EnrollTopNode == null)
            {
                EnrollTopNode = AddTopNode(NextMDRoutingNodeTypes.EnrollTop);
                m_EnrollRules.Add(EnrollTopNode);
            }

            // The presenter gets the four root nodes directly, because ReturnHierarchyNodes leaves
            // top-type nodes out of its trees.
            m_Presenter.RoutingTopNode = topNode;
            m_Presenter.CancelTopNode = cancelTopNode;
            m_Presenter.CancelFallBackNode = CancelFallBackNode;
            m_Presenter.EnrollTopNode = EnrollTopNode;

            // Seeds the fallback root with one location node per schedulable practice location,
            // but only when it has no live location child yet, so reopening the screen does not
            // add duplicates.
            NextMDRoutingNode[] FallBackLocations = FindRulesByParentAndType(CancelFallBackNode.Id, NextMDRoutingNodeTypes.Location, true);
            if (FallBackLocations.Length == 0)
            {
                AddFallbackLocations(CancelFallBackNode);
            }
            
            // Trees are built only after all roots and seeded nodes are in the lists, so the first
            // view includes them.
            m_HierarchyNodes = ReturnHierarchyNodes(m_Rules);
            m_HierarchyCancelNodes = ReturnHierarchyNodes(m_CancelRules);
            m_HierarchyEnrollNodes = ReturnHierarchyNodes(m_EnrollRules);
            presenter.AllNodes = m_HierarchyNodes;
            presenter.ApptCancelationNodes = m_HierarchyCancelNodes;
            presenter.PatientInitiatedEnrollNodes = m_HierarchyEnrollNodes;

            m_BreadCrumbNodes = new List<NextMDRoutingNode>();

            m_EPMMastersManager = new EPMMastersManager(this.Session);
            m_LocationManager = new LocationManager(this.Session);

            // The placeholder resource with an empty name goes in at index 0, so the resource list
            // given to the presenter starts with a blank entry.
            m_EPMResourceList = new List<EPMResources>(m_EPMMastersManager.FetchEMPResourcesByPractice((this.Session as NextMDSessionGlobals).CurrentPractice.PracticeId));
             var blannkResource = new EPMResources();
            blannkResource.Id = BLANK_RESOURCE_ID;
            blannkResource.Name = string.Empty;
            blannkResource.Description = string.Empty;
            m_EPMResourceList.Insert(0, blannkResource);
            
            // Events back the event selector and FindEventById; they are loaded once and not
            // refreshed.
            m_EPMEventList = new List<EPMEvents>(m_EPMMastersManager.FetchEPMEvents((this.Session as NextMDSessionGlobals).CurrentPractice.PracticeId));

            m_LocationList = new List<Location>(m_LocationManager.FetchPracticeLocations((this.Session as NextMDSessionGlobals).CurrentPractice.PracticeId));


            // Providers are the live appointment nodes with an empty ParentId; the Top root also
            // has an empty ParentId and so matches this filter.
            presenter.ProviderNodes = FindRulesByParent(string.Empty);
        }

        /// <summary>
        /// Shows the message types under the chosen provider and clears the location pane. For
        /// Department or Resource providers it fills the resource selector with the resources named
        /// by the provider's EPMResource children; for other types the selector list is set to
        /// null.
        /// </summary>
        void m_Presenter_OnProviderNodeSelected(NextMDRoutingNode rule)
        {
            m_Presenter.MessageTypeNodes = FindRulesByParentAndType(rule.Id, NextMDRoutingNodeTypes.MessageType);
            m_Presenter.LocationNodes = null;
            m_Presenter.CurrentNode = rule;
            if (rule.NodeType == NextMDRoutingNodeTypes.Department || rule.NodeType == NextMDRoutingNodeTypes.Resource)
            {
                // The resources offered for choosing are the full cached list, blank entry first.
                m_Presenter.EPMResourceList = this.m_EPMResourceList.ToArray();

                List<NextMDRoutingNode> resourceNodes = new List<NextMDRoutingNode>(this.FindRulesByParentAndType(rule.Id, NextMDRoutingNodeTypes.EPMResource));
                List<EPMResources> resources = new List<EPMResources>();
                if (resourceNodes.Count > 0)
                {
                    foreach (var node in resourceNodes)
                    {
                        // EPMResource children keep the resource id in NodeObjectId, which is
                        // resolved against the cached list.
                        resources.Add(FindResourceById(node.NodeObjectId));
                    }
                }
                else if (rule.NodeType == NextMDRoutingNodeTypes.Resource)
                {
                    // A Resource provider with no stored assignments shows the resources linked to
                    // the provider, looked up by its NodeObjectId; these are displayed only and
                    // not added to m_Rules here.
                    var resources2 = m_EPMMastersManager.FetchEPMResourcesByProvider(rule.NodeObjectId, (Session as NextMDSessionGlobals).CurrentPractice.PracticeId);
                    if (resources2.Length > 0)
                    {
                        foreach (var res in resources2)
                        {
                            resources.Add(FindResourceById(res.Id));
                        }
                    }

                    
                }
                m_Presenter.CurrentEPMResource = resources.ToArray();

            }
            else
            {
                m_Presenter.EPMResourceList = null;

            }
            // A provider is the first level of the tree, so its breadcrumb holds only itself.
            this.m_BreadCrumbNodes.Clear();
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();
        }

        /// <summary>
        /// Loads a message type's detail pane: its location children, instruction text, realtime
        /// setting, enrollment availability and the events assigned through Event children, then
        /// the override resource panel.
        /// </summary>
        void m_Presenter_OnMessageTypeNodeSelected(NextMDRoutingNode rule)
        {
            m_Presenter.LocationNodes = FindRulesByParentAndType(rule.Id, NextMDRoutingNodeTypes.Location);
            m_Presenter.CurrentNode = rule;
            m_Presenter.LocationList = this.m_LocationList.ToArray();
            m_Presenter.AppointmentInstruction = rule.InstructionText;
            m_Presenter.IsRealTime = rule.IsRealtime;
            m_Presenter.EventList = this.m_EPMEventList.ToArray();
            m_Presenter.AvailableToEnrolled = rule.AvailableToEnrolledPatients;
            m_Presenter.AvailableToNewEnrollment = rule.AvailableToNewEnrollment;

            // Event children keep the EPM event id in NodeObjectId; each is resolved against the
            // cached event list.
            List<NextMDRoutingNode> resourceNodes = new List<NextMDRoutingNode>(this.FindRulesByParentAndType(rule.Id, NextMDRoutingNodeTypes.Event));
            List<EPMEvents> events = new List<EPMEvents>();
            foreach (var node in resourceNodes)
            {
                events.Add(FindEventById(node.NodeObjectId));
            }
            m_Presenter.CurrentEvent = events.ToArray();

            setOverrideResource(rule);

            this.m_BreadCrumbNodes.Clear();
            // The breadcrumb runs provider, then message type, with the provider found through
            // ParentId.
            this.m_BreadCrumbNodes.Add(FindRuleById(rule.ParentId));
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();
        }

        /// <summary>
        /// Decides whether the override resource panel shows for a message type node. It is hidden
        /// for NonRealTime nodes and for nodes whose parent is not a Department or Resource.
        /// Otherwise it lists the EPMResource children attached to the message type itself, which
        /// may be none.
        /// </summary>
        void setOverrideResource(NextMDRoutingNode node)
        {
            // Hidden first, so both the early return and the non-provider branch leave it hidden.
            m_Presenter.OverrideResourceVisible = false;
            if (node.IsRealtime == NextMDAppointmentRequestType.NonRealTime)
            {
                m_Presenter.OverriddenEPMResource = null;
                return;
            }
            // The parent provider's type decides the outcome, so the message type's parent must be
            // a live node in m_Rules.
            var parentNode = FindRuleById(node.ParentId);
            if (parentNode.NodeType == NextMDRoutingNodeTypes.Department || parentNode.NodeType == NextMDRoutingNodeTypes.Resource)
            {
                m_Presenter.EPMResourceList = this.m_EPMResourceList.ToArray();

                List<NextMDRoutingNode> resourceNodes = new List<NextMDRoutingNode>(this.FindRulesByParentAndType(node.Id, NextMDRoutingNodeTypes.EPMResource));
                List<EPMResources> resources = new List<EPMResources>();
                if (resourceNodes.Count > 0)
                {
                    foreach (var n in resourceNodes)
                    {
                        resources.Add(FindResourceById(n.NodeObjectId));
                    }
                }
                m_Presenter.OverriddenEPMResource = resources.ToArray();
                m_Presenter.OverrideResourceVisible = true;
                
            }
            else
            {
                m_Presenter.OverriddenEPMResource = null;
            }
        }

        /// <summary>
        /// Cancellation locations and their user or group routes live in m_CancelRules, so the
        /// category picks which list the children come from.
        /// </summary>
        void m_Presenter_OnLocationNodeSelected(NextMDRoutingNode rule)
        {
            if (rule.MessageCategory == MessageCategories.ApptCancellation)
            {
                m_Presenter.UsersAndGroups = FindRulesByParent(rule.Id, true);
            }
            else
            {
                m_Presenter.UsersAndGroups = FindRulesByParent(rule.Id);
            }
            m_Presenter.CurrentNode = rule;
            this.m_BreadCrumbNodes.Clear();
            
            // Appointment locations sit three levels deep (provider, message type, location), so
            // their breadcrumb starts at the grandparent; other locations get two entries, parent
            // and self.
            if (rule.MessageCategory == MessageCategories.Appointment)
            {
                this.m_BreadCrumbNodes.Add(FindRuleById(FindRuleById(rule.ParentId).ParentId));
            }
            this.m_BreadCrumbNodes.Add(FindRuleById(rule.ParentId));
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();
        }

        void m_Presenter_OnResourceNodeSelected(NextMDRoutingNode rule)
        {
            // Children of a selected resource node are read from the cancel list.
            m_Presenter.UsersAndGroups = FindRulesByParent(rule.Id, true);
            m_Presenter.CurrentNode = rule;
            this.m_BreadCrumbNodes.Clear();
            this.m_BreadCrumbNodes.Add(FindRuleById(rule.ParentId));
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();

        }

        /// <summary>
        /// Selecting a root shows only itself in the breadcrumb; the cancellation root also loads
        /// its location children from the cancel list and the practice location list for picking
        /// more.
        /// </summary>
        void m_Presenter_OnTopNodeSelected(NextMDRoutingNode rule)
        {
            m_Presenter.CurrentNode = rule;
            this.m_BreadCrumbNodes.Clear();
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();
            if (rule.MessageCategory == MessageCategories.ApptCancellation)
            {
                m_Presenter.LocationNodes = FindRulesByParentAndType(rule.Id, NextMDRoutingNodeTypes.Location,true);
                m_Presenter.LocationList = this.m_LocationList.ToArray();
            }
        }

        /// <summary>
        /// The fallback root only becomes the current node; its location children are not loaded
        /// here.
        /// </summary>
        void m_Presenter_OnFallbackNodeSelected(NextMDRoutingNode rule)
        {
            m_Presenter.CurrentNode = rule;
            this.m_BreadCrumbNodes.Clear();
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();

         }

        void m_Presenter_OnPatientInitiatedEnrollSelected(NextMDRoutingNode rule)
        {
            m_Presenter.CurrentNode = rule;
            this.m_BreadCrumbNodes.Clear();
            this.m_BreadCrumbNodes.Add(rule);
            m_Presenter.BreadCrumbNodes = this.m_BreadCrumbNodes.ToArray();

            // Every live enrollment rule is listed here, with the root left out.
            m_Presenter.UsersAndGroups = this.m_EnrollRules.FindAll(q => !q.IsDeleted && q.NodeType != NextMDRoutingNodeTypes.EnrollTop).ToArray();

        }
        /// <summary>
        /// Finds a free name by appending a counter to the base name and retrying until
        /// FindRuleByNameAndType reports no live clash. With base "Dept" and live nodes "Dept" and
        /// "Dept1", the first retry sets "Dept1", the second sets "Dept2", and "Dept2" is returned.
        /// Each attempt is written into node.Name as it goes.
        /// </summary>
        string NewNodeName(NextMDRoutingNode node, string nodeName,int i)
        {
            string retval = node.Name;
            if (FindRuleByNameAndType(node) == true)
            {
                i = i + 1;
                node.Name = nodeName + i.ToString();
                retval = NewNodeName(node, nodeName, i);
            }
            return retval;
        }

        /// <summary>
        /// Adds a batch of new nodes from the presenter. Department and message type names are made
        /// unique first, then each node is checked for a live duplicate in its category, and
        /// duplicates are dropped without a message. All accepted nodes go into the list chosen by
        /// the first accepted node's category, which is then re-sorted by name.
        /// </summary>
        void m_Presenter_OnRoutingNodeAdded(NextMDRoutingNode[] rules)
        {
            if (rules == null)
                return;

            List<NextMDRoutingNode> newRulesList = new List<NextMDRoutingNode>();
            foreach (var node in rules)
            {
                // Renaming runs before the duplicate check below, so a Department or MessageType
                // name clash yields a renamed node instead of a dropped one.
                if (node.NodeType == NextMDRoutingNodeTypes.Department || node.NodeType == NextMDRoutingNodeTypes.MessageType)
                {
                    string Name = NewNodeName(node, node.Name, 0);
                    node.Name = Name;
                }


                if (node.MessageCategory == MessageCategories.Appointment)
                {
                    if (!FindRuleByNameAndType(node))
                        newRulesList.Add(node);
                }
                else if (node.MessageCategory == MessageCategories.PatientInitiatedEnrollment)
                {
                    // Enrollment nodes are checked by object id, parent and practice, then
                    // reparented under the enroll root before being accepted.
                    if (!FindEnrollRuleByNameAndType(node))
                    {
                        node.ParentId = FindEnrollRoot().Id;
                        newRulesList.Add(node);
                    }
                }
                else
                {
                    if (!FindRuleByNameAndType(node, true))
                        newRulesList.Add(node);
                }
            }
            // A batch with nothing new leaves lists, trees and the dirty flag untouched.
            if (newRulesList.Count <= 0)
                return;

            if (newRulesList[0].MessageCategory == MessageCategories.Appointment)
            {
                m_Rules.AddRange(newRulesList.ToArray());
                // The list is sorted by name after each add, so list order, and with it sibling
                // order in the rebuilt trees, follows names.
                m_Rules.Sort(this.RoutingNodeSort);
            }
            else if(newRulesList[0].MessageCategory == MessageCategories.PatientInitiatedEnrollment)
            {
                m_EnrollRules.AddRange(newRulesList.ToArray());
                m_EnrollRules.Sort(this.RoutingNodeSort);
            }
            else
            {
                m_CancelRules.AddRange(newRulesList.ToArray());
                m_CancelRules.Sort(this.RoutingNodeSort);
            }


            // Which panes are refreshed depends on the first node's type as given, not on which
            // nodes were accepted.
            if (rules[0].NodeType == NextMDRoutingNodeTypes.Department 
            || rules[0].NodeType == NextMDRoutingNodeTypes.Resource ||
                rules[0].NodeType == NextMDRoutingNodeTypes.External)
            {
                // For each Department or Resource provider with an object id, the first resource
                // linked to that provider is assigned through the same path as a user choice.
                // Presenter properties are set on each pass, so with several nodes the last one's
                // values stay.
                foreach (var node in rules)
                {
                    m_Presenter.CurrentNode = newRulesList[0];
                    m_Presenter.ProviderNodes = FindRulesByParent(string.Empty);
                    if (node.NodeType == NextMDRoutingNodeTypes.Department || node.NodeType == NextMDRoutingNodeTypes.Resource)
                    {

                        m_Presenter.EPMResourceList = this.m_EPMResourceList.ToArray();
                        if (!string.IsNullOrEmpty(node.NodeObjectId))
                        {
                            var resources = new List<EPMResources>();
                            var providerResources = m_EPMMastersManager.FetchEPMResourcesByProvider(node.NodeObjectId, (Session as NextMDSessionGlobals).CurrentPractice.PracticeId);
                            if (providerResources.Length > 0)
                            {
                                resources.Add(FindResourceById(providerResources[0].Id));
                                // Reuses the online identity handler, so the new provider gets an
                                // EPMResource child for that resource and the model is marked
                                // dirty.
                                m_Presenter_OnOnlineIdentityUpdated(node, new string[]{ providerResources[0].Id});
                            }



                            m_Presenter.CurrentEPMResource = resources.ToArray();
                        }
                    }
                    else
                    {
                        m_Presenter.EPMResourceList = null;
                    }
                    
                }
                
            }
            else if (rules[0].NodeType == NextMDRoutingNodeTypes.MessageType)
            {
                m_Presenter.CurrentNode = newRulesList[0];
                m_Presenter.MessageTypeNodes = FindRulesByParentAndType(rules[0].ParentId, NextMDRoutingNodeTypes.MessageType);

            }
            else if (rules[0].NodeType == NextMDRoutingNodeTypes.Location)
            {
                m_Presenter.CurrentNode = newRulesList[0];
                m_Presenter.LocationNodes = FindRulesByParentAndType(rules[0].ParentId, NextMDRoutingNodeTypes.Location, rules[0].MessageCategory == MessageCategories.ApptCancellation);
            }
            else if (newRulesList[0].MessageCategory == MessageCategories.PatientInitiatedEnrollment)
            {
                // Enrollment additions make the enroll root current, since the new nodes sit
                // directly under it.
                m_Presenter.CurrentNode = FindEnrollRoot();
            }
            // All three trees are rebuilt whatever the category, so each presenter view matches
            // its list.
            m_HierarchyNodes = ReturnHierarchyNodes(m_Rules);
            m_HierarchyCancelNodes = ReturnHierarchyNodes(m_CancelRules);
            m_HierarchyEnrollNodes = ReturnHierarchyNodes(m_EnrollRules);
            m_Presenter.AllNodes = m_HierarchyNodes;
            m_Presenter.ApptCancelationNodes = m_HierarchyCancelNodes;
            m_Presenter.PatientInitiatedEnrollNodes = m_HierarchyEnrollNodes;
            // Set once anything was accepted, so the status line shows unsaved changes.
            m_IsDirty = true;
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";

        }

        /// <summary>
        /// Copies a node and its live appointment subtree into m_Rules. The copy stays under the
        /// same parent, and list[0] is the copied node itself, made current. Only the appointment
        /// tree is rebuilt, through ReturnAllNodes, and m_Rules is not re-sorted here.
        /// </summary>
        void m_Presenter_OnRoutingNodeCopied(NextMDRoutingNode rule)
        {
            List<NextMDRoutingNode> list = CopyNode(rule);
            m_Rules.AddRange(list);
            
            if(rule.NodeType == NextMDRoutingNodeTypes.Department || rule.NodeType == NextMDRoutingNodeTypes.Resource)
            {
                m_Presenter.CurrentNode = list[0];
                m_Presenter.ProviderNodes = FindRulesByParent(string.Empty);
            }
            else if (rule.NodeType == NextMDRoutingNodeTypes.MessageType)
            {
                m_Presenter.CurrentNode = list[0];
                m_Presenter.MessageTypeNodes = FindRulesByParentAndType(rule.ParentId, NextMDRoutingNodeTypes.MessageType);
            }
            // Rebuilds m_HierarchyNodes from m_Rules with root nodes included, unlike the rebuild
            // the other handlers use.
            ReturnAllNodes();
            m_Presenter.AllNodes = m_HierarchyNodes;
            m_IsDirty = true;
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Soft-deletes each given node and its subtree. Provider, message type and location
        /// deletes need the user's confirmation, while user and group routes are deleted without
        /// asking; a No answer changes nothing. The first node's type decides which panes are
        /// refreshed.
        /// </summary>
        void m_Presenter_OnRoutingNodeDeleted(NextMDRoutingNode[] rules)
        {
            // An empty array returns before any prompt.
            if (rules.Length <= 0)
                return;
            if (rules[0].NodeType == NextMDRoutingNodeTypes.Department
            || rules[0].NodeType == NextMDRoutingNodeTypes.Resource
            || rules[0].NodeType == NextMDRoutingNodeTypes.External
            || rules[0].NodeType == NextMDRoutingNodeTypes.MessageType
            || rules[0].NodeType == NextMDRoutingNodeTypes.Location)
            {
                if (!m_Presenter.ShowYesNoMessage("Are you sure you want to mark the selected items as deleted?"))
                {
                    return;
                }
            }

            foreach (var node in rules)
            {
                this.MarkNodeDeleted(node);
            }
            // Deleting a provider clears the lower panes, since their nodes were deleted along
            // with it.
            if (rules[0].NodeType == NextMDRoutingNodeTypes.Department
                || rules[0].NodeType == NextMDRoutingNodeTypes.Resource
                || rules[0].NodeType == NextMDRoutingNodeTypes.External)
            {
                m_Presenter.ProviderNodes = FindRulesByParent(string.Empty);
                m_Presenter.MessageTypeNodes = null;
                m_Presenter.LocationNodes = null;


            }
            else if (rules[0].NodeType == NextMDRoutingNodeTypes.MessageType)
            {
                m_Presenter.MessageTypeNodes = FindRulesByParentAndType(rules[0].ParentId, NextMDRoutingNodeTypes.MessageType);
                m_Presenter.LocationNodes = null;
            }
            else if (rules[0].NodeType == NextMDRoutingNodeTypes.Location)
            {
                // Location siblings come from the cancel list when the deleted location was a
                // cancellation one.
                m_Presenter.LocationNodes = FindRulesByParent(rules[0].ParentId, rules[0].MessageCategory == MessageCategories.ApptCancellation);
            }

            m_HierarchyNodes = ReturnHierarchyNodes(m_Rules);
            m_HierarchyCancelNodes = ReturnHierarchyNodes(m_CancelRules);
            m_HierarchyEnrollNodes = ReturnHierarchyNodes(m_EnrollRules);
            m_Presenter.AllNodes = m_HierarchyNodes;
            m_Presenter.ApptCancelationNodes = m_HierarchyCancelNodes;
            m_Presenter.PatientInitiatedEnrollNodes = m_HierarchyEnrollNodes;
            m_IsDirty = true;
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Saves all three lists in order: appointment, cancellation, then enrollment, each passed
        /// whole with the current user. A later save runs only when the earlier one returned true.
        /// On the first false, the manager's validation errors are shown and the dirty flag stays
        /// set.
        /// </summary>
        void m_Presenter_OnRoutingNodeSaved()
        {
            bool result = false;
            GalraNo.NextMD.Core.NGWebEntity user = new GalraNo.NextMD.Core.NGWebEntity();
            user.Id = this.Session.User.Id;
            user.Name = this.Session.User.Name;
            // The empty check looks only at m_Rules; because the constructor leaves a Top root in
            // it, it is not empty after construction.
            if (m_Rules.Count <= 0)
            {
                m_Presenter.ShowMessage("There is no changes.");
                return;
            }
           
             result = m_Manager.Save(m_Rules, user);
            if(result)
                result = m_Manager.Save(m_CancelRules, user);
            if (result)
                result = m_Manager.Save(m_EnrollRules, user);
            if (result)
            {
                m_IsDirty = false;
                m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";
                m_Presenter.ShowMessage("The changes have been saved successfully.");
            }
            else
            {
               var msgs = m_Manager.GetValidationErrors();
               m_Presenter.showErrorMessages(msgs);
            }
        }



        /// <summary>
        /// Syncs a provider's EPMResource children with the given resource ids. Existing children
        /// whose object id is not in the set are soft-deleted, and each id without a child gets a
        /// new realtime appointment node with a fresh GUID. With children {A, B} and ids {B, C}, A
        /// is deleted, B kept and C added. A null id array only marks the node dirty.
        /// </summary>
        void m_Presenter_OnOnlineIdentityUpdated(NextMDRoutingNode OnlineIdentityNode
            , string[] resourceIds
            )
        {
            if (OnlineIdentityNode == null)
                return;
            m_IsDirty = true;
            OnlineIdentityNode.IsDirty = true;
            if (resourceIds != null)
            {
                NextMDRoutingNode[] result = FindRulesByParentAndType(OnlineIdentityNode.Id
                            , NextMDRoutingNodeTypes.EPMResource
                            );
                foreach (var node in result)
                {
                    bool r = true;
                    foreach (string s in resourceIds)
                    {
                        if (node.NodeObjectId == s)
                        {
                            r = false;
                            break;
                        }
                    }

                    // Kept children get false, which leaves them live, since the lookup returned
                    // only live nodes.
                    node.IsDeleted = r;
                    m_IsDirty = true;
                }

                foreach (string s in resourceIds)
                {
                    bool r = true;
                    foreach (var node in result)
                    {
                        if (s == node.NodeObjectId)
                        {
                            r = false;
                            break;
                        }
                    }
                    if (r == true)
                    {
                        var node = new NextMDRoutingNode();
                        node.NxPracticeId = OnlineIdentityNode.NxPracticeId;
                        node.NodeType = NextMDRoutingNodeTypes.EPMResource;
                        node.ParentId = OnlineIdentityNode.Id;
                        node.MessageCategory = MessageCategories.Appointment;
                        node.IsRealtime = NextMDAppointmentRequestType.Realtime;
                        node.NodeObjectId = s;
                        // Client-side GUIDs give new nodes ids before any save, so other nodes can
                        // point at them at once.
                        node.Id = System.Guid.NewGuid().ToString();
                        node.Name = string.Empty;
                        m_Rules.Add(node);
                        m_IsDirty = true;
                    }
                }
            }
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";

        }

        /// <summary>
        /// Runs the same two-pass sync as the online identity handler for the EPMResource children
        /// of a message type node. The second pass stops at the placeholder id: with ids {R1,
        /// placeholder, R2}, only R1 can be added, though R2 still keeps an existing child live in
        /// the first pass.
        /// </summary>
        void m_Presenter_OnMsgCategoryNodeResourceUpdated(NextMDRoutingNode CategoryNode
            , string[] resourceIds
            )
        {
            if (CategoryNode == null)
                return;
            m_IsDirty = true;
            CategoryNode.IsDirty = true;
            if (resourceIds != null)
            {
                NextMDRoutingNode[] result = FindRulesByParentAndType(CategoryNode.Id
                            , NextMDRoutingNodeTypes.EPMResource
                            );
                foreach (var node in result)
                {
                    bool r = true;
                    foreach (string s in resourceIds)
                    {
                        if (node.NodeObjectId == s)
                        {
                            r = false;
                            break;
                        }
                    }

                    node.IsDeleted = r;
                    m_IsDirty = true;
                }

                foreach (string s in resourceIds)
                {
                    // break ends the whole loop, so ids listed after the placeholder are never
                    // added.
                    if (s.CompareTo(BLANK_RESOURCE_ID) == 0)
                        break;
                    bool r = true;
                    foreach (var node in result)
                    {
                        if (s == node.NodeObjectId)
                        {
                            r = false;
                            break;
                        }
                    }
                    if (r == true)
                    {
                        var node = new NextMDRoutingNode();
                        node.NxPracticeId = CategoryNode.NxPracticeId;
                        node.NodeType = NextMDRoutingNodeTypes.EPMResource;
                        node.ParentId = CategoryNode.Id;
                        node.MessageCategory = MessageCategories.Appointment;
                        node.IsRealtime = NextMDAppointmentRequestType.Realtime;
                        node.NodeObjectId = s;
                        node.Id = System.Guid.NewGuid().ToString();
                        node.IsDirty = true;
                        node.Name = string.Empty;
                        m_Rules.Add(node);
                        m_IsDirty = true;
                    }
                }
            }
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";
        }

        /// <summary>
        /// Applies a message type's new settings. The override panel is recomputed from the node's
        /// realtime setting, then its Event children are synced with the given event ids as in the
        /// resource handlers. No placeholder check is made for event ids.
        /// </summary>
        void m_Presenter_OnMsgCategoryNodeUpdated(NextMDRoutingNode CategoryNode
            , string[] eventIds
            )
        {
            if (CategoryNode == null)
                return;
            m_IsDirty = true;
            CategoryNode.IsDirty = true;
            // Recomputed first, so the panel follows a realtime change made in the same update.
            setOverrideResource(CategoryNode);
             
            if (eventIds != null)
            {
                NextMDRoutingNode[] result = FindRulesByParentAndType(CategoryNode.Id
                            , NextMDRoutingNodeTypes.Event
                            );
                foreach (var node in result)
                {
                    bool r = true;
                    foreach (string s in eventIds)
                    {
                        if (node.NodeObjectId == s)
                        {
                            r = false;
                            break;
                        }
                    }

                    node.IsDeleted = r;
                    m_IsDirty = true;
                }

                foreach (string s in eventIds)
                {
                    bool r = true;
                    foreach (var node in result)
                    {
                        if (s == node.NodeObjectId)
                        {
                            r = false;
                            break;
                        }
                    }
                    if (r == true)
                    {
                        var node = new NextMDRoutingNode();
                        node.NxPracticeId = CategoryNode.NxPracticeId;
                        node.NodeType = NextMDRoutingNodeTypes.Event;
                        node.ParentId = CategoryNode.Id;
                        node.MessageCategory = MessageCategories.Appointment;
                        node.IsRealtime = NextMDAppointmentRequestType.Realtime;
                        node.NodeObjectId = s;
                        node.Id = System.Guid.NewGuid().ToString();
                        node.IsDirty = true;
                        node.Name = string.Empty;
                        m_Rules.Add(node);
                        m_IsDirty = true;
                    }
                }
            }
            m_Presenter.CurrentStatus = m_IsDirty == true ? "There are unsaved changes" : "Ready";
        }

        void m_Presenter_OnEPMResourceNodeSelected(NextMDRoutingNode node)
        {
        }

        /// <summary>
        /// Builds a new in-memory root for the given root type, with a fresh GUID, the current
        /// practice, an empty ParentId and NodeObjectId, and that root's category and fixed name.
        /// Any other type returns null.
        /// </summary>
        private NextMDRoutingNode AddTopNode(NextMDRoutingNodeTypes type)
        {
            NextMDRoutingNode result = new NextMDRoutingNode();
            switch (type)
            {
                case NextMDRoutingNodeTypes.Top:
                    result = new NextMDRoutingNode();
                    result.Id = System.Guid.NewGuid().ToString();
                    result.NxPracticeId = (Session as NextMDSessionGlobals).CurrentPractice.Id;
                    result.MessageCategory = MessageCategories.Appointment;
                    result.Name = ROUTING_TOP;
                    result.ParentId = string.Empty;
                    result.NodeType = NextMDRoutingNodeTypes.Top;
                    result.NodeObjectId = string.Empty;
                    result.IsDeleted = false;
                    break;
                case NextMDRoutingNodeTypes.CancelTop:
                    result = new NextMDRoutingNode();
                    result.Id = System.Guid.NewGuid().ToString();
                    result.NxPracticeId = (Session as NextMDSessionGlobals).CurrentPractice.Id;
                    result.MessageCategory = MessageCategories.ApptCancellation;
                    result.Name = CANCEL_TOP;
                    result.ParentId = string.Empty;
                    result.NodeType = NextMDRoutingNodeTypes.CancelTop;
                    result.NodeObjectId = string.Empty;
                    result.IsDeleted = false;
                    break;
                case NextMDRoutingNodeTypes.CancelFallBack:
                    result = new NextMDRoutingNode();
                    result.Id = System.Guid.NewGuid().ToString();
                    result.NxPracticeId = (Session as NextMDSessionGlobals).CurrentPractice.Id;
                    result.MessageCategory = MessageCategories.ApptCancellation;
                    result.Name = NOT_CONFIGURED;
                    result.ParentId = string.Empty;
                    result.NodeType = NextMDRoutingNodeTypes.CancelFallBack;
                    result.NodeObjectId = string.Empty;
                    result.IsDeleted = false;
                    break;
                case NextMDRoutingNodeTypes.EnrollTop:
                    result = new NextMDRoutingNode();
                    result.Id = System.Guid.NewGuid().ToString();
                    result.NxPracticeId = (Session as NextMDSessionGlobals).CurrentPractice.Id;
                    result.MessageCategory = MessageCategories.PatientInitiatedEnrollment;
                    result.Name = ENROLL_TOP;
                    result.ParentId = string.Empty;
                    result.NodeType = NextMDRoutingNodeTypes.EnrollTop;
                    result.NodeObjectId = string.Empty;
                    result.IsDeleted = false;
                    break;
                default:
                    result = null;
                    break;
            }
            return result;
        }

        /// <summary>
        /// Creates a dirty cancellation location node under the fallback root for each location
        /// flagged patient-schedulable. Each node is named after its location and keeps the
        /// location id in NodeObjectId. With no such locations, nothing is added.
        /// </summary>
        void AddFallbackLocations(NextMDRoutingNode cancelFallbackNode)
        {
            List<NextMDRoutingNode> nodeList = new List<NextMDRoutingNode>();
            foreach (Location loc in m_LocationList)
            {
                if (loc.IsPatientSchedulable)
                {
                    NextMDRoutingNode node = new NextMDRoutingNode();
                    node.Id = System.Guid.NewGuid().ToString();
                    node.Name = loc.Name;
                    node.NodeType = NextMDRoutingNodeTypes.Location;
                    node.NodeObjectId = loc.Id;
                    node.ParentId = cancelFallbackNode.Id;
                    node.MessageCategory = MessageCategories.ApptCancellation;
                    node.NxPracticeId = (Session as NextMDSessionGlobals).CurrentPractice.Id;
                    node.IsDirty = true;
                    nodeList.Add(node);
                }
            }
            m_CancelRules.AddRange(nodeList);
        }



        /// <summary>
        /// Returns null, not an empty array, when no nodes are given.
        /// </summary>
        private EPMResources[] GetEPMResource(NextMDRoutingNode[] resourceNodes)
        {
            List<EPMResources> result = new List<EPMResources>();
            if (resourceNodes == null || resourceNodes.Length == 0)
                return null;
            EPMMastersManager manager = new EPMMastersManager();
            EPMResources[] resources = null;
            foreach (var node in resourceNodes)
            {
                resources =  manager.FetchEMPResourcesByPractice("0002");
            }
            return resources;
        }

        /// <summary>
        /// Looks up each node's event through a new manager by the node's Id and skips lookups that
        /// return null. Returns null for null or empty input and an array, possibly empty,
        /// otherwise.
        /// </summary>
        private EPMEvents[] GetEPMEvents(NextMDRoutingNode[] eventNodes)
        {
            List<EPMEvents> result = new List<EPMEvents>();
            if (eventNodes == null || eventNodes.Length == 0)
                return null;
            EPMMastersManager manager = new EPMMastersManager();
            EPMEvents evt = null;
            foreach (var node in eventNodes)
            {
                evt = manager.FetchEPMEventById(node.Id);
                if (evt != null)
                {
                    result.Add(evt);
                }
            }
            return result.ToArray();
        }

        public NextMDRoutingNode[] FindRulesByParent(string parentId)
        {
            return FindRulesByParent(parentId, false);
        }

        /// <summary>
        /// Returns the live children of parentId from the cancel list or the appointment list; an
        /// empty parentId yields live top-level nodes. Soft-deleted nodes are left out, so deleted
        /// subtrees vanish from every pane.
        /// </summary>
        public NextMDRoutingNode[] FindRulesByParent(string parentId, bool checkCancelRules)
        {
            if (checkCancelRules)
            {
                return m_CancelRules.FindAll(q => q.ParentId == parentId && !q.IsDeleted).ToArray();
            }
            else
            {
                return m_Rules.FindAll(q => q.ParentId == parentId && !q.IsDeleted).ToArray();
            }
        }

        /// <summary>
        /// Works like FindRulesByParent with an extra NodeType filter; a fresh array is returned,
        /// so callers may keep it while the list changes.
        /// </summary>
        public NextMDRoutingNode[] FindRulesByParentAndType(string parentId, NextMDRoutingNodeTypes type, bool checkCancelRules)
        {
            if (checkCancelRules)
            {
                return m_CancelRules.FindAll(q => q.ParentId == parentId && !q.IsDeleted && q.NodeType == type).ToArray();
            }
            else
            {
                return m_Rules.FindAll(q => q.ParentId == parentId && !q.IsDeleted && q.NodeType == type).ToArray();
            }
        }

        private NextMDRoutingNode[] FindRulesByParentAndType(string parentId, NextMDRoutingNodeTypes type)
        {
            return FindRulesByParentAndType(parentId, type, false);
        }

        private NextMDRoutingNode FindRuleById(string Id)
        {
            return FindRuleById(Id, false);
        }

        /// <summary>
        /// Returns the first live node with the id, or null when it is absent or deleted; callers
        /// that dereference the result need the node to be live.
        /// </summary>
        private NextMDRoutingNode FindRuleById(string Id, bool checkCancelRules)
        {
            if (checkCancelRules)
            {
                return m_CancelRules.Find(r => r.Id == Id && !r.IsDeleted);
            }
            else
            {
                return m_Rules.Find(r => r.Id == Id && !r.IsDeleted);
            }
        }


        /// <summary>
        /// Resolves a NodeObjectId against the cached resource list, giving null when no live
        /// resource matches; the placeholder entry matches its own id.
        /// </summary>
        private EPMResources FindResourceById(string Id)
        {
            return m_EPMResourceList.Find(r => r.Id == Id && !r.IsDeleted);
        }

        private EPMEvents FindEventById(string Id)
        {
            return m_EPMEventList.Find(r => r.Id == Id && !r.IsDeleted);
        }

        private NextMDRoutingNode FindUserOrGroup(string nodeObjectId, string parentId, string nxPracticeId)
        {
            return FindUserOrGroup(nodeObjectId, parentId, nxPracticeId, false);
        }

        /// <summary>
        /// Identifies a user or group route by object id, parent and practice instead of node id,
        /// the same key used to reject duplicate routes.
        /// </summary>
        private NextMDRoutingNode FindUserOrGroup(string nodeObjectId, string parentId, string nxPracticeId, bool checkCancelRules)
        {
            if (checkCancelRules)
            {
                return m_CancelRules.Find(r => r.NodeObjectId == nodeObjectId && r.ParentId == parentId 
                && r.NxPracticeId == nxPracticeId && !r.IsDeleted);
            }
            else
            {
                return m_Rules.Find(r => r.NodeObjectId == nodeObjectId && r.ParentId == parentId
                    && r.NxPracticeId == nxPracticeId && !r.IsDeleted);
            }
        }

        private NextMDRoutingNode FindEnrollUserOrGroup(string nodeObjectId, string parentId, string nxPracticeId)
        {
            return m_EnrollRules.Find(r => r.NodeObjectId == nodeObjectId && r.ParentId == parentId && r.NxPracticeId == nxPracticeId && !r.IsDeleted);
        }

        /// <summary>
        /// Returns the first EnrollTop node in list order; unlike the other finders, it does not
        /// skip deleted nodes.
        /// </summary>
        private NextMDRoutingNode FindEnrollRoot()
        {
            return m_EnrollRules.Find(r => r.NodeType == NextMDRoutingNodeTypes.EnrollTop);
        }
        private bool FindRuleByNameAndType(NextMDRoutingNode node)
        {
            return FindRuleByNameAndType(node, false);
        }

        /// <summary>
        /// Tells whether a live clash exists for the node being added. Providers clash by name with
        /// any live appointment node that has an empty ParentId, roots included, whatever the flag.
        /// Message types and locations clash by name among siblings, and user and group routes by
        /// object id, parent and practice. Other types never clash. Name comparison is
        /// case-sensitive and culture-aware.
        /// </summary>
        private bool FindRuleByNameAndType(NextMDRoutingNode node, bool checkCancelRules)
        {
            if (node == null)
                return false;
            NextMDRoutingNode rule = null;
            switch (node.NodeType)
            {
                case NextMDRoutingNodeTypes.Department:
                case NextMDRoutingNodeTypes.Resource:
                case NextMDRoutingNodeTypes.External:
                    rule = m_Rules.Find(r => r.Name.CompareTo(node.Name) == 0 && !r.IsDeleted && string.IsNullOrEmpty(r.ParentId));
                    break;
                case NextMDRoutingNodeTypes.MessageType:
                case NextMDRoutingNodeTypes.Location:
                    if (checkCancelRules)
                    {
                        rule = m_CancelRules.Find(r => r.Name.CompareTo(node.Name) == 0 && !r.IsDeleted && r.ParentId == node.ParentId);

                    }
                    else
                    {
                        rule = m_Rules.Find(r => r.Name.CompareTo(node.Name) == 0 && !r.IsDeleted && r.ParentId == node.ParentId);
                    }
                    break;
                case NextMDRoutingNodeTypes.UserRoute:
                case NextMDRoutingNodeTypes.GroupRoute:
                case NextMDRoutingNodeTypes.InboxGroupRoute:
                    if (checkCancelRules)
                    {
                        rule = m_CancelRules.Find(r => r.NodeObjectId == node.NodeObjectId
                        && r.ParentId == node.ParentId
                        && r.NxPracticeId == node.NxPracticeId
                        && !r.IsDeleted
                        );
                    }
                    else
                    {
                        rule = m_Rules.Find(r => r.NodeObjectId == node.NodeObjectId
                        && r.ParentId == node.ParentId
                        && r.NxPracticeId == node.NxPracticeId
                        && !r.IsDeleted
                        );
                    }
                    break;
            }


            if (rule == null)
                return false;
            else
                return true;
        }

        /// <summary>
        /// Enrollment duplicates are judged by object id, parent and practice only; the name plays
        /// no part.
        /// </summary>
        private bool FindEnrollRuleByNameAndType(NextMDRoutingNode node)
        {
            if (node == null)
                return false;
            
            NextMDRoutingNode rule = null;
            
            rule = m_EnrollRules.Find(r => r.NodeObjectId == node.NodeObjectId && r.ParentId == node.ParentId
                        && r.NxPracticeId == node.NxPracticeId && !r.IsDeleted);
            
            if (rule == null)
                return false;
            else
                return true;
        }

        /// <summary>
        /// Name order for List.Sort; string.Compare is culture-aware and places a null name before
        /// any string.
        /// </summary>
        public int RoutingNodeSort(NextMDRoutingNode obj1, NextMDRoutingNode obj2)
        {
            return string.Compare(obj1.Name, obj2.Name);

        }

        /// <summary>
        /// Copies a node and its live descendants. Only the copied node gets the "Copy of " prefix,
        /// and descendants keep their names. Every copy gets a new GUID and a ParentId remapped to
        /// its copied parent, so provider "P" with message type "M" yields "Copy of P" with "M"
        /// under it.
        /// </summary>
        private List<NextMDRoutingNode> CopyNode(NextMDRoutingNode node)
        {
            string prefix = "Copy of ";
            List<NextMDRoutingNode> list = new List<NextMDRoutingNode>();
            NextMDRoutingNode newNode = CreateNewNode(node, prefix);
            newNode.ParentId = node.ParentId;
            list.Add(newNode);
            CopySubNodesRecursive(node, newNode.Id, ref list);
            return list;
        }

        /// <summary>
        /// Carries over practice, type, category, realtime setting and object id, marks the copy
        /// dirty and gives it a new GUID; ParentId is left for the caller to set.
        /// </summary>
        private NextMDRoutingNode CreateNewNode(NextMDRoutingNode node
            , string prefix)
        {
            NextMDRoutingNode newRule = new NextMDRoutingNode();
            newRule.NxPracticeId = node.NxPracticeId;
            newRule.NodeType = node.NodeType;
            newRule.MessageCategory = node.MessageCategory;
            newRule.IsRealtime = node.IsRealtime;
            newRule.NodeObjectId = node.NodeObjectId;
            newRule.IsDirty = true;
            newRule.Id = System.Guid.NewGuid().ToString();
            newRule.Name = prefix + node.Name;
            return newRule;
        }

        /// <summary>
        /// Depth-first: each child is added before its own children, so the list stays in
        /// parent-before-child order. Only live children in m_Rules are found.
        /// </summary>
        private void CopySubNodesRecursive(NextMDRoutingNode parentNode, string newParentId, ref List<NextMDRoutingNode> collection)
        {
           
            NextMDRoutingNode[] subNodes = this.FindRulesByParent(parentNode.Id);

            if (subNodes == null || subNodes.Length == 0)
                return;
            foreach (var node in subNodes)
            {
                NextMDRoutingNode newNode = CreateNewNode(node, "");
                newNode.ParentId = newParentId;
                collection.Add(newNode);
                CopySubNodesRecursive(node, newNode.Id, ref collection);
            }
        }

        /// <summary>
        /// Entry point for soft-deleting a node and its subtree.
        /// </summary>
        private void MarkNodeDeleted(NextMDRoutingNode node)
        {
            List<NextMDRoutingNode> list = new List<NextMDRoutingNode>();
            this.MarkNodeDeletedRecursive(node);
        }

        /// <summary>
        /// Sets IsDeleted on the list's entry for the node, then recurses into its live children.
        /// User and group routes are found by object id, parent and practice, other nodes by Id.
        /// Children are read from the appointment list for appointment nodes and from the cancel
        /// list otherwise.
        /// </summary>
        private void MarkNodeDeletedRecursive(NextMDRoutingNode parentNode)
        {
            if (parentNode.NodeType == NextMDRoutingNodeTypes.UserRoute
                    || parentNode.NodeType == NextMDRoutingNodeTypes.InboxGroupRoute
                    || parentNode.NodeType == NextMDRoutingNodeTypes.GroupRoute
                )
            {
                if (parentNode.MessageCategory == MessageCategories.Appointment)
                {
                    // The node is looked up in the list instead of using parentNode directly, so
                    // the flag lands on the list's entry.
                    FindUserOrGroup(parentNode.NodeObjectId, parentNode.ParentId, parentNode.NxPracticeId).IsDeleted = true;

                }
                else if (parentNode.MessageCategory == MessageCategories.PatientInitiatedEnrollment)
                {
                    FindEnrollUserOrGroup(parentNode.NodeObjectId, parentNode.ParentId, parentNode.NxPracticeId).IsDeleted = true;

                }
                else
                {
                    FindUserOrGroup(parentNode.NodeObjectId, parentNode.ParentId, parentNode.NxPracticeId, true).IsDeleted = true;
                }

            }
            else
            {
                if (parentNode.MessageCategory == MessageCategories.Appointment)
                {
                    FindRuleById(parentNode.Id).IsDeleted = true;
                }
                else
                {
                    FindRuleById(parentNode.Id, true).IsDeleted = true;

                }
            }
            NextMDRoutingNode[] subNodes = null;
            if (parentNode.MessageCategory == MessageCategories.Appointment)
            {
                subNodes = FindRulesByParent(parentNode.Id);
            }
            else
            {
                subNodes = FindRulesByParent(parentNode.Id, true);
            }

            if (subNodes == null || subNodes.Length == 0)
                return;

            foreach (var node in subNodes)
            {
                MarkNodeDeletedRecursive(node);
            }
        }

        /// <summary>
        /// Returns the node followed by all its live descendants in m_Rules, in depth-first order.
        /// </summary>
        private List<NextMDRoutingNode> GetNodeChain(NextMDRoutingNode node)
        {
            List<NextMDRoutingNode> list = new List<NextMDRoutingNode>();
            GetSubNodesRecursive(node, ref list);
            return list;
        }

        private void GetSubNodesRecursive(NextMDRoutingNode parentNode, ref List<NextMDRoutingNode> collection)
        {
            collection.Add(parentNode);
            NextMDRoutingNode[] subNodes = this.FindRulesByParent(parentNode.Id);

            if (subNodes == null || subNodes.Length == 0)
                return;

            foreach (var node in subNodes)
            {
                GetSubNodesRecursive(node, ref collection);
            }
        }

        /// <summary>
        /// Finds the first appointment node of the given type whose NodeObjectId equals ObjectId,
        /// ignoring case. ObjectId must parse as a GUID; otherwise nothing matches and null is
        /// returned.
        /// </summary>
        private NextMDRoutingNode FindByObjectId(string ObjectId, NextMDRoutingNodeTypes NodeType)
        {
            bool IsObjectIdGuid;
            try
            {
                // Parsing serves only as a test; a format error or a null input sets the flag to
                // false.
                Guid g = new Guid(ObjectId);
                IsObjectIdGuid = true;
            }
            catch
            {
                IsObjectIdGuid = false;
            }

            foreach (var node in this.m_Rules)
            {

                if (node.NodeType == NodeType && IsObjectIdGuid)
                {
                    if (string.Compare(ObjectId, node.NodeObjectId, System.StringComparison.InvariantCultureIgnoreCase) == 0)
                    {
                        return node;
                    }
                    continue;
                }
                if (node.NodeType == NodeType && IsObjectIdGuid)
                {
                    try
                    {
                        if (UtilityFunctions.GuidCompare(ObjectId, node.NodeObjectId))                            
                        {
                            return node;
                        }
                    }
                    catch
                    {
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Links nodes into trees by ParentId and returns the top-level ones. Root types are left
        /// out entirely, so a node whose parent is a root, or whose parent is missing from the
        /// list, is in neither the result nor any ChildNodes. Deleted nodes are not filtered out.
        /// ChildNodes persists on node objects between calls, with Contains preventing double
        /// entries.
        /// </summary>
        private List<NextMDRoutingNode> ReturnHierarchyNodes(List<NextMDRoutingNode> nodes)
        {
            Dictionary<string, NextMDRoutingNode> dict = new Dictionary<string, NextMDRoutingNode>();
            List<NextMDRoutingNode> topList = new List<NextMDRoutingNode>();

            foreach (var node in nodes)
            {
                if (node.NodeType != NextMDRoutingNodeTypes.CancelTop
                    && node.NodeType != NextMDRoutingNodeTypes.Top
                    && node.NodeType != NextMDRoutingNodeTypes.EnrollTop)
                {
                    // Ids must be unique; Dictionary.Add throws on a repeated id.
                    dict.Add(node.Id, node);
                }
            }

            foreach (var node in nodes)
            {
                if (node.NodeType != NextMDRoutingNodeTypes.CancelTop
                    && node.NodeType != NextMDRoutingNodeTypes.Top && node.NodeType != NextMDRoutingNodeTypes.EnrollTop)
                {
                    
                    if (string.IsNullOrEmpty(node.ParentId))
                    {
                        topList.Add(node);
                    }
                    else if (dict.ContainsKey(node.ParentId))
                    {
                        if (dict[node.ParentId].ChildNodes == null)
                        {
                            dict[node.ParentId].ChildNodes = new List<NextMDRoutingNode>();
                        }
                        if (!dict[node.ParentId].ChildNodes.Contains(node))
                            dict[node.ParentId].ChildNodes.Add(node);
                        // The parent back-link is reset on each rebuild, so it follows the current
                        // list.
                        node.Parent = dict[node.ParentId];
                    }
                }
            }
            
            return topList;
        }

        /// <summary>
        /// Does the same linking as ReturnHierarchyNodes, for m_Rules only and with root nodes
        /// included, so the Top root sits in the result beside providers with an empty ParentId. It
        /// replaces m_HierarchyNodes with a new list, which the copy handler then hands to the
        /// presenter.
        /// </summary>
        private void ReturnAllNodes()
        {
            Dictionary<string, NextMDRoutingNode> dict = new Dictionary<string, NextMDRoutingNode>();
            List<NextMDRoutingNode> topList = new List<NextMDRoutingNode>();
            m_HierarchyNodes = new List<NextMDRoutingNode>();
            foreach (var node in m_Rules)
            {
                dict.Add(node.Id, node);
            }

            foreach (var node in m_Rules)
            {
                if (string.IsNullOrEmpty(node.ParentId))
                {
                    topList.Add(node);
                }
                else if (dict.ContainsKey(node.ParentId))
                {
                    if (dict[node.ParentId].ChildNodes == null)
                    {
                        dict[node.ParentId].ChildNodes = new List<NextMDRoutingNode>();
                    }
                    if (!dict[node.ParentId].ChildNodes.Contains(node))
                        dict[node.ParentId].ChildNodes.Add(node);
                    node.Parent = dict[node.ParentId];
                }
            }

            m_HierarchyNodes.Clear();
            m_HierarchyNodes.AddRange(topList);
        }


    }
}

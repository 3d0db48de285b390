/*
 * Drives an appointment-request form from a practice's routing rules. It loads the rule nodes into
 * memory, answers presenter events by filtering them, and writes provider, message-type, location,
 * resource, event and instruction values back to the presenter. Nodes form a tree through
 * ParentId: providers have an empty parent, message types sit under providers, locations and
 * events sit under message types, and resource nodes may sit under either. On the first load, a
 * saved preference or a reschedule's original values preselect a provider and message type.
 * Afterwards, each dropdown change narrows the next level and clears the values that depend on it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelAppointmentRequest : DataModelBase
    {
        #region Variables
        private IAppointmentRequest m_Presenter;
        private List<GaldaRelRoutingNode> m_Rules;
        private string m_NxPracticeId;
        private string m_PersonId;
        private IRoutingRuleManager m_manager;
        /// <summary>
        /// These three hold the rescheduled appointment and its original identity and sub-category;
        /// the last two are applied only when the appointment id is non-empty.
        /// </summary>
        private string m_RescheduledApptId;
        private string m_OriginalOnlineIdentity;
        private string m_OriginalMsgSubCategory;
        #endregion
        public ModelAppointmentRequest(IAppointmentRequest presenter, bool IsPostBack, ISession session, IConfigurationProvider configurationProvider, ISessionProvider sessionState, string nxPracticeId, string personId, string appointmentId, string onlineIdentityId, string subCategoryId)
            : base(session, configurationProvider, sessionState)
        {
            m_Presenter = presenter;
            m_NxPracticeId = nxPracticeId;
            m_PersonId = personId;
            m_RescheduledApptId = appointmentId;
            m_OriginalOnlineIdentity = onlineIdentityId;
            m_OriginalMsgSubCategory = subCategoryId;
            m_manager = new RoutingRuleManager(Session, ConfigurationProvider, SessionState);
            // Every Find* helper reads this in-memory list, so lookups see the rules of the
            // constructor's practice until a practice change replaces them.
            m_Rules = new List<GaldaRelRoutingNode>(m_manager.FetchRoutingRules(nxPracticeId));

            m_Presenter.OnProviderIndexChanged += new EventOnRoutingNodeIndexChanged(m_Presenter_OnProviderIndexChanged);
            m_Presenter.OnMessageTypeIndexChanged += new EventOnRoutingNodeIndexChanged(m_Presenter_OnMessageTypeIndexChanged);
            m_Presenter.OnLocationIndexChanged += new EventOnLocationNodeIndexChanged(m_Presenter_OnLocationIndexChanged);
            m_Presenter.OnListItemSelected += new evtListItemSelected(m_Presenter_OnListItemSelected);

            m_Presenter.OnPracticeIndexChanged += new EventOnDropdownIndexChanged(m_Presenter_OnPracticeIndexChanged);
            m_Presenter.OnPersonIndexChanged += new EventOnDropdownIndexChanged(m_Presenter_OnPersonIndexChanged);        

            // Runs last because LoadRequest reads m_Rules and writes to the presenter.
            SetupView(IsPostBack);
        }

        private void SetupView(bool IsPostBack)
        {
            // On postback the constructor writes nothing to the presenter.
            if (!IsPostBack)
            {
                LoadRequest();
            }
        }

        private void populateRealtimeProperties(GaldaRelRoutingNode msgCategory)
        {
            if (msgCategory == null)
                return;
            // For request type None only the instruction is cleared; EPMResourceId keeps whatever
            // value it had before.
            if(msgCategory.AppointmentRequestType != GaldaRelAppointmentRequestType.None)
            {
                //outer if condition loads realtime request instructions and providers
                //load instruction
                ApptInstruction[] instructions = m_manager.FetchAppointmentInstruction(msgCategory.Id);
                // Only the first instruction is used.
                if (instructions.Length > 0)
                {
                    m_Presenter.AppointmentInstruction = instructions[0];
                }
                else
                {
                    m_Presenter.AppointmentInstruction = null;
                }
                //load resourceId
                GaldaRelRoutingNode[] resources = FindRulesByParentAndType(msgCategory.Id, GaldaRelRoutingNodeTypes.CaseEPM);
                // When there is no CaseEPM child, EPMResourceId is left unchanged rather than
                // cleared, unlike the provider path, which sets it to empty.
                if (resources.Length > 0)
                {
                    m_Presenter.EPMResourceId = resources[0].NodeObjectId;
                }
            }
            else
            {
                m_Presenter.AppointmentInstruction = null;
                              
            }

            //load eventId
            GaldaRelRoutingNode[] events = FindRulesByParentAndType(msgCategory.Id, GaldaRelRoutingNodeTypes.CaseEvent);
            if (events.Length > 0)
            {
                m_Presenter.EventId = events[0].NodeObjectId;
            }
            else
            {
                m_Presenter.EventId = String.Empty;
            }
        }

        private void LoadRequest()
        {
            String providerId = String.Empty;
            String msgCatId = String.Empty;
            List<GaldaRelRoutingPrefs> prefs = new List<GaldaRelRoutingPrefs>();
            // if being called from the appointments screen (non workflow)
            if (!String.IsNullOrEmpty(m_PersonId) && !String.IsNullOrEmpty(m_NxPracticeId))
            {
                prefs = new List<GaldaRelRoutingPrefs>(m_manager.FetchRoutingPrefs(m_PersonId, m_NxPracticeId, (int)NGPreferenceTypes.AppointmentRequest));
            }

            // Providers are the non-deleted nodes whose ParentId equals the empty string; nodes
            // with a null ParentId are not included.
            m_Presenter.ProviderNodes = FindRulesByParent(String.Empty);

            if (prefs.Count > 0)
            {
                providerId = prefs[0].OnlineIdentity;
                msgCatId = prefs[0].MsgSubCategory;
            }
            // only called from reschedule which should take priority from patient preferences
            if (!String.IsNullOrEmpty(m_RescheduledApptId))
            {
                providerId = m_OriginalOnlineIdentity;
                msgCatId = m_OriginalMsgSubCategory;
            }
            if (prefs.Count > 0 || !String.IsNullOrEmpty(m_RescheduledApptId))
            {
                GaldaRelRoutingNode provider = FindRuleById(providerId);
                if (provider != null)
                {
                    // A Class provider is its own resource through NodeObjectId; any other
                    // provider uses its first CaseEPM child, or empty when it has none.
                    m_Presenter.IsProviderClass = provider.NodeType == GaldaRelRoutingNodeTypes.Class;
                    if (provider.NodeType == GaldaRelRoutingNodeTypes.Class)
                    {
                        m_Presenter.EPMResourceId = provider.NodeObjectId;
                    }
                    else
                    {
                        GaldaRelRoutingNode[] resources = FindRulesByParentAndType(provider.Id, GaldaRelRoutingNodeTypes.CaseEPM);
                        if (resources.Length > 0)
                        {
                            m_Presenter.EPMResourceId = resources[0].NodeObjectId;
                        }
                        else
                        {
                            m_Presenter.EPMResourceId = String.Empty;
                        }
                    }
                }
                GaldaRelRoutingNode msgCategory = FindRuleById(msgCatId);

                if (msgCategory != null)
                {
                    m_Presenter.AppointmentRequestType = msgCategory.AppointmentRequestType;
                    populateRealtimeProperties(msgCategory);
                }


                // These lists are filled even when the provider or category was not found; with an
                // empty providerId the filter matches top-level MessageType nodes.
                m_Presenter.MessageTypeNodes = FindRulesByParentAndType(providerId, GaldaRelRoutingNodeTypes.MessageType);
                m_Presenter.LocationNodes = FindRulesByParentAndType(msgCatId, GaldaRelRoutingNodeTypes.Location);

            }
            else
            {
                // With neither a preference nor a reschedule, only providers are listed and the
                // dependent lists are cleared.
                m_Presenter.MessageTypeNodes = null;
                m_Presenter.LocationNodes = null;
            }


        }

        /// <summary>
        /// Skips soft-deleted nodes; ParentId is compared by ordinal string equality.
        /// </summary>
        private GaldaRelRoutingNode[] FindRulesByParent(String parentId)
        {
            return m_Rules.FindAll(delegate(GaldaRelRoutingNode r)
            {
                return r.ParentId == parentId && !r.IsDeleted;
            }).ToArray();
        }

        /// <summary>
        /// Repeats LoadRequest's resource choice for the new provider, then lists its message types
        /// even if nodeId was not found. The instruction and locations are cleared because they
        /// depend on a message type that is no longer chosen.
        /// </summary>
        void m_Presenter_OnProviderIndexChanged(string nodeId)
        {
            GaldaRelRoutingNode provider = FindRuleById(nodeId);


            if (provider != null)
            {
                m_Presenter.IsProviderClass = provider.NodeType == GaldaRelRoutingNodeTypes.Class;
                if (provider.NodeType == GaldaRelRoutingNodeTypes.Class)
                {
                    m_Presenter.EPMResourceId = provider.NodeObjectId;
                }
                else
                {
                    GaldaRelRoutingNode[] resources = FindRulesByParentAndType(provider.Id, GaldaRelRoutingNodeTypes.CaseEPM);
                    if (resources.Length > 0)
                    {
                        m_Presenter.EPMResourceId = resources[0].NodeObjectId;
                    }
                    else
                    {
                        m_Presenter.EPMResourceId = String.Empty;
                    }
                }
            }


            m_Presenter.MessageTypeNodes = FindRulesByParentAndType(nodeId, GaldaRelRoutingNodeTypes.MessageType);
            m_Presenter.AppointmentInstruction = null;
            m_Presenter.LocationNodes = null;
        }

        /// <summary>
        /// An unknown id leaves locations and realtime values untouched; AppointmentRequestType is
        /// not set here but on a location change.
        /// </summary>
        void m_Presenter_OnMessageTypeIndexChanged(string nodeId)
        {
            GaldaRelRoutingNode msgCategory = FindRuleById(nodeId);

            if (msgCategory != null)
            {
                populateRealtimeProperties(msgCategory);
                m_Presenter.LocationNodes = FindRulesByParentAndType(nodeId, GaldaRelRoutingNodeTypes.Location);
            }

        }

        void m_Presenter_OnLocationIndexChanged(string messageCategoryId, string locationId)
        {
            GaldaRelRoutingNode msgCategory = FindRuleById(messageCategoryId);

            if (msgCategory != null)
            {
                m_Presenter.AppointmentRequestType = msgCategory.AppointmentRequestType;
            }
        }

        void m_Presenter_OnListItemSelected(NGWebNameValuePair item)
        {
        }

        /// <summary>
        /// Replaces the rule list that every lookup reads and refreshes only the providers;
        /// message-type and location lists are not cleared here.
        /// </summary>
        void m_Presenter_OnPracticeIndexChanged(string practiceId)
        {
            m_Rules = new List<GaldaRelRoutingNode>(m_manager.FetchRoutingRules(practiceId));
            m_Presenter.ProviderNodes = FindRulesByParent(String.Empty);
        }

        /// <summary>
        /// Only records the id; no preferences are refetched.
        /// </summary>
        void m_Presenter_OnPersonIndexChanged(string personId)
        {
            m_PersonId = personId;
        }

        private GaldaRelRoutingNode[] FindRulesByParentAndType(String parentId, GaldaRelRoutingNodeTypes type)
        {
            return m_Rules.FindAll(delegate(GaldaRelRoutingNode r)
            {
                return r.ParentId == parentId && !r.IsDeleted && r.NodeType == type;
            }).ToArray();
        }

        /// <summary>
        /// Returns the first non-deleted node with that Id, or null when there is none.
        /// </summary>
        private GaldaRelRoutingNode FindRuleById(String Id)
        {
            return m_Rules.Find(delegate(GaldaRelRoutingNode r)
            {
                return r.Id == Id && !r.IsDeleted;
            });
        }

        /// <summary>
        /// Case, Class and Root are treated as one group: asking for any of them returns the
        /// non-deleted nodes of all three types. Any other type returns only its own nodes.
        /// </summary>
        private GaldaRelRoutingNode[] FindRuleByType(GaldaRelRoutingNodeTypes nodeType)
        {
            // Condition for resource class

            if (nodeType == GaldaRelRoutingNodeTypes.Case || nodeType == GaldaRelRoutingNodeTypes.Class || nodeType == GaldaRelRoutingNodeTypes.Root)
            {
                return m_Rules.FindAll(delegate(GaldaRelRoutingNode r)
                {
                    return !r.IsDeleted && (r.NodeType == GaldaRelRoutingNodeTypes.Case || (r.NodeType == GaldaRelRoutingNodeTypes.Class || r.NodeType == GaldaRelRoutingNodeTypes.Root));
                }).ToArray();

            }
            else
            {
                return m_Rules.FindAll(delegate(GaldaRelRoutingNode r)
                {
                    return !r.IsDeleted && r.NodeType == nodeType;
                }).ToArray();
            }
            



        }
    }
}

using System;
using GalraNo.PatientPortal.Contract.RoutingRule;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// The proxy used by client applications to connect to the routing rule manager component
    /// </summary>
    public sealed class RoutingRuleProxy : PatientPortalProxyBase<IRoutingRuleManager>, IRoutingRuleManager
    {
        #region Ctor

        /// <summary>
        /// Relies on the base constructor, which needs the 'Services/BaseAddress' appSetting.
        /// </summary>
        public RoutingRuleProxy()
        {
        }

        /// <summary>
        /// Result of overload constructor
        /// </summary>
        /// <param name="baseAddress"></param>
        public RoutingRuleProxy(string baseAddress)
        {
            // Opens a channel to the caller's address after the base constructor has run.
            base.OpenChannel(baseAddress);
        }

        #endregion

        #region IRoutingRuleManager Members

        /// <summary>
        /// Method for fetching routing rules
        /// </summary>
        /// <param name="practiceId">Practice id for which routing rule needs to be determined, a blank value would be passed if the condition for no practice id is encountered</param>
        /// <param name="msgCategoryId">Message category id for which routing rule is to be found out</param>
        /// <returns>array of routing rule nodes</returns>
        RoutingNode[] IRoutingRuleManager.FetchRoutingRules(string practiceId, MessageCategoryType msgCategoryId)
        {
            // Each operation name is passed as a string, so it must match the IRoutingRuleManager
            // member exactly or the call fails at run time, not at compile time. The practice id
            // may be blank when there is no practice, as the contract describes.
            return Invoke<RoutingNode[]>("FetchRoutingRules", practiceId, msgCategoryId);
        }

        /// <summary>
        /// Method for fetching routing rules by parent id
        /// </summary>
        /// <param name="practiceId">Practice id for which the route needs to be determined</param>
        /// <param name="parentId">Guid of the parent when the type is message sub-category</param>
        /// <param name="msgCategoryId">Message category type for which routing has to be found out</param>
        /// <returns>Array of routing nodes</returns>
        RoutingNode[] IRoutingRuleManager.FetchRoutingRulesByParentId(string practiceId, string parentId, MessageCategoryType msgCategoryId)
        {
            // Arguments are passed in contract order: practice, parent, then category. Swapping
            // the two string ids would compile but send them to the wrong parameters.
            return Invoke<RoutingNode[]>("FetchRoutingRulesByParentId", practiceId, parentId, msgCategoryId);
        }

        /// <summary>
        /// Method for getting the routing node type of the node with the specified id
        /// </summary>
        /// <param name="routingEntityId">Guid of the routing entity whose type is to be found out</param>
        /// <returns>Routing node type</returns>
        RoutingNodeTypes IRoutingRuleManager.GetRoutingType(Guid routingEntityId)
        {
            // Returns an enum value, so whatever the service sends must map onto RoutingNodeTypes.
            return Invoke<RoutingNodeTypes>("GetRoutingType", routingEntityId);
        }

        /// <summary>
        /// Method for fetching routing rules by sub category
        /// </summary>
        /// <param name="msgSubCategoryId">Message sub-category guid</param>
        /// <returns>List of nodes that determines the routing for the message sub category</returns>
        RoutingNode[] IRoutingRuleManager.FetchRoutingRulesBySubCategory(string practiceId, string msgSubCategoryId, MessageCategoryType msgCategoryType)
        {
            // The sub-category id travels as a string, not a Guid, matching the contract
            // signature.
            return Invoke<RoutingNode[]>("FetchRoutingRulesBySubCategory", practiceId, msgSubCategoryId, msgCategoryType);
        }

        /// <summary>
        /// Method for fetching the route sub categories by practice id for secure messages
        /// </summary>
        /// <param name="practiceId">Practice id for which the routes are to be found out</param>
        /// <param name="category">Message category type of the message to be sent</param>
        /// <returns>List of message sub-categories</returns>
        RoutingNode[] IRoutingRuleManager.FetchRouteSubCategoriesByPracticeId(string practiceId, MessageCategoryType category)
        {
            // Lists sub-categories for one practice and message category, used when composing
            // secure messages.
            return Invoke<RoutingNode[]>("FetchRouteSubCategoriesByPracticeId", practiceId, category);
        }

        /// <summary>
        /// Method for fetching the routing rules for the self enrollment requests
        /// </summary>
        /// <param name="practiceId">Practice id for which the routes are to be found out</param>
        /// <returns>Routing rule that determines the delivery route</returns>
        RoutingNode[] IRoutingRuleManager.FetchRoutingRulesProviderSelfEnroll(string practiceId)
        {
            // Self-enrollment routes depend only on the practice id.
            return Invoke<RoutingNode[]>("FetchRoutingRulesProviderSelfEnroll", practiceId);
        }

        /// <summary>
        /// Method for fetching the routing rules for the Online registration request
        /// </summary>
        /// <param name="practiceId">Practice id for which the routes are to be found out</param>
        /// <returns>List of nodes</returns>
        RoutingNode[] IRoutingRuleManager.FetchRoutingRulesProviderRegAppt(string practiceId)
        {
            // Online registration routes also depend only on the practice id.
            return Invoke<RoutingNode[]>("FetchRoutingRulesProviderRegAppt", practiceId);
        }

        /// <summary>
        /// Method for retrieving the ehrProviderId from ehrLocationId, ehrDepartmentId, ehrProviderId and ExternalProviderId
        /// </summary>
        /// <param name="recipientId">Recipient id of the recipient node whose details are to be obtained</param>
        /// <param name="practiceId">Practice id to which the recipient belongs</param>
        /// <param name="routeName">Route name, only two provider routes are valid for this method</param>
        /// <returns>The EhrProviderId from Master data</returns>
        OnlineIdentifier IRoutingRuleManager.ResolveProviderId(Guid recipientId, Guid practiceId, string routeName)
        {
            // Here the practice id is a Guid, unlike the string practice ids in the other routing
            // calls. Only the two provider routes are accepted as routeName.
            return Invoke<OnlineIdentifier>("ResolveProviderId", recipientId, practiceId, routeName);
        }

        #endregion
    }
}

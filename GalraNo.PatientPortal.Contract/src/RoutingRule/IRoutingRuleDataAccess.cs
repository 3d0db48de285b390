namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    using System;

    /// <summary>
    /// Interface routing rule data access
    /// </summary>
    public interface IRoutingRuleDataAccess
    {
        /// <summary>
        /// Fetch the routing configuration tree nodes with out subtree at top level 
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="msgCategoryId">message category id to get routing rules</param>
        /// <returns>array of routing nodes</returns>
        RoutingNode[] FetchRoutingRules(string practiceId, MessageCategoryType msgCategoryId);

        /// <summary>
        /// Fetch the routing configuration tree nodes with out subtree below the top level nodes
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="parentId">parent id which acts as location id passed to fetch the sub tree </param>
        /// <param name="msgCategoryId">message category id to get routing rules</param>
        /// <returns>array of routing nodes</returns>
        RoutingNode[] FetchRoutingRulesByParentId(string practiceId, string parentId, MessageCategoryType msgCategoryId);

        /// <summary>
        /// Get the routing type form the routing node id
        /// </summary>
        /// <param name="routingEntityId">routing entity id to get entity type</param>
        /// <returns>routing entity type</returns>
        RoutingNodeTypes GetRoutingType(Guid routingEntityId);

        /// <summary>
        /// Fetches the routing nodes by sub category id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="msgSubCategoryId">message subcategory id to get routing rules</param>
        /// <param name="msgCategoryType">message category type</param>
        /// <returns>array of routing rules</returns>
        RoutingNode[] FetchRoutingRulesBySubCategory(string practiceId, string msgSubCategoryId, MessageCategoryType msgCategoryType);

        /// <summary>
        /// Gets the routing subcategories based on practice id and category type
        /// </summary>
        /// <param name="practiceId">practice id to fetch routing subcategories</param>
        /// <param name="category">message category type</param>
        /// <returns>array of routing nodes</returns>
        RoutingNode[] FetchRouteSubCategoriesByPracticeId(string practiceId, MessageCategoryType category);

        /// <summary>
        /// Fetches the routing nodes converted to InstantMedicalHistory by practice id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <returns>array of routing rules</returns>
        RoutingNode[] FetchRoutingRulesProviderSelfEnroll(string practiceId);

        /// <summary>
        /// Fetches the routing nodes convereted to Onlineform by practice id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <returns>array of routing rules</returns>
        RoutingNode[] FetchRoutingRulesProviderRegAppt(string practiceId);

        /// <summary>
        /// Resolves the provider id for one giving recipient id, practice id and 
        /// custom route name(routing rule name)
        /// </summary>
        /// <param name="recipientId">recipient id(entity based on rule can be location, provider or scheduleable resource)</param>
        /// <param name="practiceId">practice id </param>
        /// <param name="routeName">custom route name</param>
        /// <returns>Online Identifier object containing provider id</returns>
        OnlineIdentifier ResolveProviderId(Guid recipientId, Guid practiceId, string routeName);

        /// <summary>
        /// Fetch routing preference based on person, practice and category
        /// </summary>
        /// <param name="personId">person id to get routing rules</param>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="category">category of message center message center</param>
        /// <returns>routing preferences containing subcategory name and patient name</returns>
        RoutingPreference FetchRoutingPreference(Guid personId, Guid practiceId, MessageCategoryType category);

        /// <summary>
        /// Save routing preference
        /// </summary>
        /// <param name="routingPreference">routing preference object containing subcategory name and patient name</param>
        /// <returns>whether save was successful or not</returns>
        bool SaveRoutingPreference(RoutingPreference routingPreference);
    }
}

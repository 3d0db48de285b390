namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    using System;
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Routing rule manager
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IRoutingRuleManager : IService
    {
        /// <summary>
        /// Fetch the routing configuration tree nodes with out subtree at top level 
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="msgCategoryId">message category id to get routing rules</param>
        /// <returns>array of routing nodes</returns>
        [OperationContract]
        RoutingNode[] FetchRoutingRules(string practiceId, MessageCategoryType msgCategoryId);

        /// <summary>
        /// Fetch the routing configuration tree nodes with out subtree below the top level nodes
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="parentId">parent id which acts as location id passed to fetch the sub tree </param>
        /// <param name="msgCategoryId">message category id to get routing rules</param>
        /// <returns>array of routing nodes</returns>
        [OperationContract]
        RoutingNode[] FetchRoutingRulesByParentId(string practiceId, string parentId, MessageCategoryType msgCategoryId);

        /// <summary>
        /// Get the routing type form the routing node id
        /// </summary>
        /// <param name="routingEntityId">routing entity id to get entity type</param>
        /// <returns>routing entity type</returns>
        [OperationContract]
        RoutingNodeTypes GetRoutingType(Guid routingEntityId);

        /// <summary>
        /// Fetches the routing nodes by sub category id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <param name="msgSubCategoryId">message subcategory id to get routing rules</param>
        /// <param name="msgCategoryType">message category type</param>
        /// <returns>array of routing rules</returns>
        [OperationContract]
        RoutingNode[] FetchRoutingRulesBySubCategory(string practiceId, string msgSubCategoryId, MessageCategoryType msgCategoryType);

        /// <summary>
        /// Gets the routing subcategories based on practice id and category type
        /// </summary>
        /// <param name="practiceId">practice id to fetch routing subcategories</param>
        /// <param name="category">message category type</param>
        /// <returns>array of routing nodes</returns>
        [OperationContract]
        RoutingNode[] FetchRouteSubCategoriesByPracticeId(string practiceId, MessageCategoryType category);

        /// <summary>
        /// Fetches the routing nodes converted to InstantMedicalHistory by practice id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <returns>array of routing rules</returns>
        [OperationContract]
        RoutingNode[] FetchRoutingRulesProviderSelfEnroll(string practiceId);

        /// <summary>
        /// Fetches the routing nodes convereted to Onlineform by practice id
        /// </summary>
        /// <param name="practiceId">practice id to get routing rules</param>
        /// <returns>array of routing rules</returns>
        [OperationContract]
        RoutingNode[] FetchRoutingRulesProviderRegAppt(string practiceId);

        /// <summary>
        /// Resolves the provider id for one giving recipient id, practice id and 
        /// custom route name(routing rule name)
        /// </summary>
        /// <param name="recipientId">recipient id(entity based on rule can be location, provider or scheduleable resource)</param>
        /// <param name="practiceId">practice id </param>
        /// <param name="routeName">custom route name</param>
        /// <returns>Online Identifier object containing provider id</returns>
        [OperationContract]
        OnlineIdentifier ResolveProviderId(Guid recipientId, Guid practiceId, string routeName);
    }
}

namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Enum for routing node type - Sub Category, Provider, OnlineIdentity,
    /// Location and User
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum RoutingNodeTypes
    {
        /// <summary>
        /// Message Sub Category
        /// </summary>
        [EnumMember]
        MessageSubCategory = 1, 

        /// <summary>
        /// Provider
        /// </summary>
        [EnumMember]
        Provider = 2,

        /// <summary>
        /// Online Identifier
        /// </summary>
        [EnumMember]
        OnlineIdentity = 3, 

        /// <summary>
        /// Location
        /// </summary>
        [EnumMember]
        Location = 4, 

        /// <summary>
        /// User
        /// </summary>
        [EnumMember]
        User = 5, 

        /// <summary>
        /// Security Group
        /// </summary>
        [EnumMember]
        SecurityGroup = 6, 

        /// <summary>
        /// Task Group
        /// </summary>
        [EnumMember]
        TaskGroup = 7,

        /// <summary>
        /// EPM Resource
        /// </summary>
        [EnumMember]
        EPMResource = 8,

        /// <summary>
        /// Event
        /// </summary>
        [EnumMember]
        Event = 9,

        /// <summary>
        /// Provider Class
        /// </summary>
        [EnumMember]
        ProviderClass = 10,

        /// <summary>
        /// Top of routing rule tree node
        /// </summary>
        [EnumMember]
        RoutingTop = 11,

        /// <summary>
        /// Cancel Top of the routing rule tree node
        /// </summary>
        [EnumMember]
        CancelTop = 12,

        /// <summary>
        /// Cancelation fall back
        /// </summary>
        [EnumMember]
        CancelFallBack = 13
    }
}
